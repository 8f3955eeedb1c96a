<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterFormDataGridView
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

    Friend WithEvents lblSearchFor As System.Windows.Forms.Label
    Friend WithEvents txtSearchFor As System.Windows.Forms.TextBox
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblSearchFor = New System.Windows.Forms.Label()
        Me.txtSearchFor = New System.Windows.Forms.TextBox()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblOptions = New System.Windows.Forms.Label()
        Me.lblInColumn = New System.Windows.Forms.Label()
        Me.cmbInColumn = New System.Windows.Forms.ComboBox()
        Me.ctxEmpty = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lstInColumnShadow = New System.Windows.Forms.ListBox()
        Me.cmbOptions = New System.Windows.Forms.ComboBox()
        Me.btnStopFilter = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnRemoveLastFilter = New System.Windows.Forms.Button()
        Me.btnRemoveAllFilters = New System.Windows.Forms.Button()
        Me.optFilterTypeAnd = New System.Windows.Forms.RadioButton()
        Me.optFilterTypeOr = New System.Windows.Forms.RadioButton()
        Me.lblFilterType = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblSearchFor
        '
        Me.lblSearchFor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchFor.Location = New System.Drawing.Point(12, 14)
        Me.lblSearchFor.Name = "lblSearchFor"
        Me.lblSearchFor.Size = New System.Drawing.Size(116, 24)
        Me.lblSearchFor.TabIndex = 0
        Me.lblSearchFor.Text = "Filter op tekst:"
        Me.lblSearchFor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSearchFor
        '
        Me.txtSearchFor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchFor.Location = New System.Drawing.Point(170, 14)
        Me.txtSearchFor.Name = "txtSearchFor"
        Me.txtSearchFor.Size = New System.Drawing.Size(254, 23)
        Me.txtSearchFor.TabIndex = 1
        '
        'btnFilter
        '
        Me.btnFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFilter.Location = New System.Drawing.Point(191, 162)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(135, 35)
        Me.btnFilter.TabIndex = 16
        Me.btnFilter.Text = "Apply filter"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(340, 162)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(81, 35)
        Me.btnClose.TabIndex = 17
        Me.btnClose.Text = "Sluiten"
        '
        'lblOptions
        '
        Me.lblOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptions.Location = New System.Drawing.Point(12, 82)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(116, 24)
        Me.lblOptions.TabIndex = 6
        Me.lblOptions.Text = "Opties:"
        Me.lblOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInColumn
        '
        Me.lblInColumn.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInColumn.Location = New System.Drawing.Point(12, 48)
        Me.lblInColumn.Name = "lblInColumn"
        Me.lblInColumn.Size = New System.Drawing.Size(116, 24)
        Me.lblInColumn.TabIndex = 2
        Me.lblInColumn.Text = "In kolom:"
        Me.lblInColumn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbInColumn
        '
        Me.cmbInColumn.ContextMenuStrip = Me.ctxEmpty
        Me.cmbInColumn.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbInColumn.FormattingEnabled = True
        Me.cmbInColumn.Location = New System.Drawing.Point(170, 48)
        Me.cmbInColumn.Name = "cmbInColumn"
        Me.cmbInColumn.Size = New System.Drawing.Size(254, 24)
        Me.cmbInColumn.TabIndex = 3
        '
        'ctxEmpty
        '
        Me.ctxEmpty.Name = "ctxEmpty"
        Me.ctxEmpty.Size = New System.Drawing.Size(61, 4)
        '
        'lstInColumnShadow
        '
        Me.lstInColumnShadow.FormattingEnabled = True
        Me.lstInColumnShadow.Location = New System.Drawing.Point(12, 139)
        Me.lstInColumnShadow.Name = "lstInColumnShadow"
        Me.lstInColumnShadow.Size = New System.Drawing.Size(120, 30)
        Me.lstInColumnShadow.TabIndex = 12
        Me.lstInColumnShadow.Visible = False
        '
        'cmbOptions
        '
        Me.cmbOptions.ContextMenuStrip = Me.ctxEmpty
        Me.cmbOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbOptions.FormattingEnabled = True
        Me.cmbOptions.Location = New System.Drawing.Point(170, 82)
        Me.cmbOptions.Name = "cmbOptions"
        Me.cmbOptions.Size = New System.Drawing.Size(254, 24)
        Me.cmbOptions.TabIndex = 7
        '
        'btnStopFilter
        '
        Me.btnStopFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStopFilter.Location = New System.Drawing.Point(44, 162)
        Me.btnStopFilter.Name = "btnStopFilter"
        Me.btnStopFilter.Size = New System.Drawing.Size(135, 35)
        Me.btnStopFilter.TabIndex = 15
        Me.btnStopFilter.Text = "Filter toepassen"
        '
        'btnRemoveLastFilter
        '
        Me.btnRemoveLastFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveLastFilter.Location = New System.Drawing.Point(45, 204)
        Me.btnRemoveLastFilter.Name = "btnRemoveLastFilter"
        Me.btnRemoveLastFilter.Size = New System.Drawing.Size(135, 35)
        Me.btnRemoveLastFilter.TabIndex = 18
        Me.btnRemoveLastFilter.Text = "Remove last filter"
        '
        'btnRemoveAllFilters
        '
        Me.btnRemoveAllFilters.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveAllFilters.Location = New System.Drawing.Point(191, 204)
        Me.btnRemoveAllFilters.Name = "btnRemoveAllFilters"
        Me.btnRemoveAllFilters.Size = New System.Drawing.Size(135, 35)
        Me.btnRemoveAllFilters.TabIndex = 19
        Me.btnRemoveAllFilters.Text = "Remove total filter"
        '
        'optFilterTypeAnd
        '
        Me.optFilterTypeAnd.AutoSize = True
        Me.optFilterTypeAnd.Checked = True
        Me.optFilterTypeAnd.Location = New System.Drawing.Point(170, 122)
        Me.optFilterTypeAnd.Name = "optFilterTypeAnd"
        Me.optFilterTypeAnd.Size = New System.Drawing.Size(44, 17)
        Me.optFilterTypeAnd.TabIndex = 8
        Me.optFilterTypeAnd.TabStop = True
        Me.optFilterTypeAnd.Text = "And"
        Me.optFilterTypeAnd.UseVisualStyleBackColor = True
        '
        'optFilterTypeOr
        '
        Me.optFilterTypeOr.AutoSize = True
        Me.optFilterTypeOr.Location = New System.Drawing.Point(281, 122)
        Me.optFilterTypeOr.Name = "optFilterTypeOr"
        Me.optFilterTypeOr.Size = New System.Drawing.Size(36, 17)
        Me.optFilterTypeOr.TabIndex = 9
        Me.optFilterTypeOr.Text = "Or"
        Me.optFilterTypeOr.UseVisualStyleBackColor = True
        '
        'lblFilterType
        '
        Me.lblFilterType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterType.Location = New System.Drawing.Point(12, 119)
        Me.lblFilterType.Name = "lblFilterType"
        Me.lblFilterType.Size = New System.Drawing.Size(155, 24)
        Me.lblFilterType.TabIndex = 20
        Me.lblFilterType.Text = "Relation to previous:"
        Me.lblFilterType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FilterFormDataGridView
        '
        Me.AcceptButton = Me.btnFilter
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(435, 247)
        Me.Controls.Add(Me.lblFilterType)
        Me.Controls.Add(Me.optFilterTypeOr)
        Me.Controls.Add(Me.optFilterTypeAnd)
        Me.Controls.Add(Me.btnRemoveAllFilters)
        Me.Controls.Add(Me.btnRemoveLastFilter)
        Me.Controls.Add(Me.btnStopFilter)
        Me.Controls.Add(Me.cmbOptions)
        Me.Controls.Add(Me.lstInColumnShadow)
        Me.Controls.Add(Me.cmbInColumn)
        Me.Controls.Add(Me.lblInColumn)
        Me.Controls.Add(Me.lblOptions)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnFilter)
        Me.Controls.Add(Me.txtSearchFor)
        Me.Controls.Add(Me.lblSearchFor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterFormDataGridView"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "LoginForm1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOptions As System.Windows.Forms.Label
    Friend WithEvents lblInColumn As System.Windows.Forms.Label
    Friend WithEvents cmbInColumn As System.Windows.Forms.ComboBox
    Friend WithEvents lstInColumnShadow As System.Windows.Forms.ListBox
    Friend WithEvents ctxEmpty As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmbOptions As System.Windows.Forms.ComboBox
    Friend WithEvents btnStopFilter As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnRemoveAllFilters As System.Windows.Forms.Button
    Friend WithEvents optFilterTypeAnd As System.Windows.Forms.RadioButton
    Friend WithEvents optFilterTypeOr As System.Windows.Forms.RadioButton
    Friend WithEvents lblFilterType As System.Windows.Forms.Label
    Private WithEvents btnRemoveLastFilter As System.Windows.Forms.Button
End Class
