''' <summary>
''' Edits a long text in txtGroot; a standard text (a file in the central configuration folder,
''' listed in filStandaardTeksten) is added at the caret by a double click. OK answers by
''' disabling cmdOK, which the callers read after the dialog closes.
''' </summary>
Public Class InvoerGroot
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents txtGroot As System.Windows.Forms.TextBox
    Friend WithEvents lblStandaardTeksten As System.Windows.Forms.Label
    Friend WithEvents filStandaardTeksten As System.Windows.Forms.ListBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdAnnuleren As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer With {.Name = "SplitContainer1", .Dock = DockStyle.Fill}
        Me.txtGroot = New System.Windows.Forms.TextBox With {.Name = "txtGroot", .Multiline = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
        Me.lblStandaardTeksten = New System.Windows.Forms.Label With {.Name = "lblStandaardTeksten", .Text = "Standaardteksten", .Dock = DockStyle.Top}
        Me.filStandaardTeksten = New System.Windows.Forms.ListBox With {.Name = "filStandaardTeksten", .Dock = DockStyle.Fill}
        Me.cmdOK = New System.Windows.Forms.Button With {.Name = "cmdOK", .Text = "OK", .Dock = DockStyle.Bottom}
        Me.cmdAnnuleren = New System.Windows.Forms.Button With {.Name = "cmdAnnuleren", .Text = "Annuleren", .Dock = DockStyle.Bottom}
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtGroot)
        Me.SplitContainer1.Panel2.Controls.AddRange(New Control() {Me.filStandaardTeksten, Me.lblStandaardTeksten, Me.cmdAnnuleren, Me.cmdOK})
        Me.Controls.Add(Me.SplitContainer1)
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "InvoerGroot"
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        cmdOK.Enabled = False
        Me.Close()
    End Sub

    Private Sub cmdAnnuleren_Click(sender As Object, e As EventArgs) Handles cmdAnnuleren.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The edited fields go into "|"-separated records where "##" stands for a line break, so "|" and
    ''' "#" are kept out: typed ones here, pasted or inserted ones in TextChanged.
    ''' </summary>
    Private Sub txtGroot_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtGroot.KeyPress
        If e.KeyChar = "|" Or e.KeyChar = "#" Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtGroot_TextChanged(sender As Object, e As EventArgs) Handles txtGroot.TextChanged
        gsRALVORIAGeneral.CheckPipeAndHashInText(sender)
    End Sub

    Private Sub filStandaardTeksten_DoubleClick(sender As Object, e As EventArgs) Handles filStandaardTeksten.DoubleClick
        If filStandaardTeksten.SelectedIndex < 0 Then Exit Sub
        Dim lsTekst As String = IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(gsDirConfigCentraal), filStandaardTeksten.SelectedItem.ToString), System.Text.Encoding.Default)
        txtGroot.SelectedText = lsTekst
    End Sub
End Class
