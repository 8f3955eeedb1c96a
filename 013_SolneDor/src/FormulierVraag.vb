''' <summary>
''' One question of an own form: its answer, presence, where it occurs, further research, notes.
''' OK answers OK, Volgende Yes, Vorige No, Stoppen Cancel.
''' </summary>
Public Class FormulierVraag
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblVraag As System.Windows.Forms.Label
    Friend WithEvents lblVraagTekst As System.Windows.Forms.Label
    Friend WithEvents lblAanwezigJaNee As System.Windows.Forms.Label
    Friend WithEvents pnlAanwezigJaNee As System.Windows.Forms.Panel
    Friend WithEvents optAanwezigJa As System.Windows.Forms.RadioButton
    Friend WithEvents optAanwezigNee As System.Windows.Forms.RadioButton
    Friend WithEvents optAanwezigNVT As System.Windows.Forms.RadioButton
    Friend WithEvents pnlBronInspecteerbaar As System.Windows.Forms.Panel
    Friend WithEvents lblAntwoord As System.Windows.Forms.Label
    Friend WithEvents lstAntwoorden As System.Windows.Forms.ListBox
    Friend WithEvents txtAntwoord As System.Windows.Forms.TextBox
    Friend WithEvents lblKomtVoorIn As System.Windows.Forms.Label
    Friend WithEvents lstKomtVoorIn As System.Windows.Forms.ListBox
    Friend WithEvents txtKomtVoorIn As System.Windows.Forms.TextBox
    Friend WithEvents lblAanvullendOnderzoek As System.Windows.Forms.Label
    Friend WithEvents optAanvullendOnderzoekJa As System.Windows.Forms.RadioButton
    Friend WithEvents optAanvullendOnderzoekNee As System.Windows.Forms.RadioButton
    Friend WithEvents lblToelichting As System.Windows.Forms.Label
    Friend WithEvents txtToelichting As System.Windows.Forms.TextBox
    Friend WithEvents lblToelichtingInformatie As System.Windows.Forms.Label
    Friend WithEvents lblToelichtingExtensieStandaardteksten As System.Windows.Forms.Label
    Friend WithEvents btnInformatieTonenToelichting As System.Windows.Forms.Button
    Friend WithEvents btnStandaardTekstenToelichting As System.Windows.Forms.Button
    Friend WithEvents lblOpmerking As System.Windows.Forms.Label
    Friend WithEvents txtOpmerking As System.Windows.Forms.TextBox
    Friend WithEvents lblOpmerkingInformatie As System.Windows.Forms.Label
    Friend WithEvents lblOpmerkingExtensieStandaardteksten As System.Windows.Forms.Label
    Friend WithEvents btnInformatieTonenOpmerking As System.Windows.Forms.Button
    Friend WithEvents btnStandaardTekstenOpmerking As System.Windows.Forms.Button
    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button


    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblVraag = New System.Windows.Forms.Label With {.Name = "lblVraag"}
        Me.lblVraagTekst = New System.Windows.Forms.Label With {.Name = "lblVraagTekst"}
        Me.lblAanwezigJaNee = New System.Windows.Forms.Label With {.Name = "lblAanwezigJaNee"}
        Me.pnlAanwezigJaNee = New System.Windows.Forms.Panel With {.Name = "pnlAanwezigJaNee"}
        Me.optAanwezigJa = New System.Windows.Forms.RadioButton With {.Name = "optAanwezigJa"}
        Me.optAanwezigNee = New System.Windows.Forms.RadioButton With {.Name = "optAanwezigNee"}
        Me.optAanwezigNVT = New System.Windows.Forms.RadioButton With {.Name = "optAanwezigNVT"}
        Me.pnlBronInspecteerbaar = New System.Windows.Forms.Panel With {.Name = "pnlBronInspecteerbaar"}
        Me.lblAntwoord = New System.Windows.Forms.Label With {.Name = "lblAntwoord"}
        Me.lstAntwoorden = New System.Windows.Forms.ListBox With {.Name = "lstAntwoorden", .SelectionMode = SelectionMode.MultiExtended}
        Me.txtAntwoord = New System.Windows.Forms.TextBox With {.Name = "txtAntwoord", .Multiline = True}
        Me.lblKomtVoorIn = New System.Windows.Forms.Label With {.Name = "lblKomtVoorIn"}
        Me.lstKomtVoorIn = New System.Windows.Forms.ListBox With {.Name = "lstKomtVoorIn", .SelectionMode = SelectionMode.MultiExtended}
        Me.txtKomtVoorIn = New System.Windows.Forms.TextBox With {.Name = "txtKomtVoorIn", .Multiline = True}
        Me.lblAanvullendOnderzoek = New System.Windows.Forms.Label With {.Name = "lblAanvullendOnderzoek"}
        Me.optAanvullendOnderzoekJa = New System.Windows.Forms.RadioButton With {.Name = "optAanvullendOnderzoekJa"}
        Me.optAanvullendOnderzoekNee = New System.Windows.Forms.RadioButton With {.Name = "optAanvullendOnderzoekNee"}
        Me.lblToelichting = New System.Windows.Forms.Label With {.Name = "lblToelichting"}
        Me.txtToelichting = New System.Windows.Forms.TextBox With {.Name = "txtToelichting", .Multiline = True}
        Me.lblToelichtingInformatie = New System.Windows.Forms.Label With {.Name = "lblToelichtingInformatie"}
        Me.lblToelichtingExtensieStandaardteksten = New System.Windows.Forms.Label With {.Name = "lblToelichtingExtensieStandaardteksten"}
        Me.btnInformatieTonenToelichting = New System.Windows.Forms.Button With {.Name = "btnInformatieTonenToelichting"}
        Me.btnStandaardTekstenToelichting = New System.Windows.Forms.Button With {.Name = "btnStandaardTekstenToelichting"}
        Me.lblOpmerking = New System.Windows.Forms.Label With {.Name = "lblOpmerking"}
        Me.txtOpmerking = New System.Windows.Forms.TextBox With {.Name = "txtOpmerking", .Multiline = True}
        Me.lblOpmerkingInformatie = New System.Windows.Forms.Label With {.Name = "lblOpmerkingInformatie"}
        Me.lblOpmerkingExtensieStandaardteksten = New System.Windows.Forms.Label With {.Name = "lblOpmerkingExtensieStandaardteksten"}
        Me.btnInformatieTonenOpmerking = New System.Windows.Forms.Button With {.Name = "btnInformatieTonenOpmerking"}
        Me.btnStandaardTekstenOpmerking = New System.Windows.Forms.Button With {.Name = "btnStandaardTekstenOpmerking"}
        Me.btnPrev = New System.Windows.Forms.Button With {.Name = "btnPrev"}
        Me.btnNext = New System.Windows.Forms.Button With {.Name = "btnNext"}
        Me.btnOK = New System.Windows.Forms.Button With {.Name = "btnOK"}
        Me.btnQuit = New System.Windows.Forms.Button With {.Name = "btnQuit"}
        Me.lblVraag.SetBounds(12, 7, 150, 24)
        Me.lblVraag.Text = "lblVraag"
        Me.lblVraagTekst.SetBounds(170, 7, 477, 46)
        Me.lblVraagTekst.Text = "lblVraagTekst"
        Me.lblAanwezigJaNee.SetBounds(12, 60, 150, 24)
        Me.lblAanwezigJaNee.Text = "lblAanwezigJaNee"
        Me.pnlAanwezigJaNee.SetBounds(170, 58, 477, 26)
        Me.optAanwezigJa.SetBounds(0, 2, 100, 22)
        Me.optAanwezigJa.Text = "Ja"
        Me.optAanwezigNee.SetBounds(110, 2, 100, 22)
        Me.optAanwezigNee.Text = "Nee"
        Me.optAanwezigNVT.SetBounds(220, 2, 100, 22)
        Me.optAanwezigNVT.Text = "N.v.t."
        Me.pnlBronInspecteerbaar.SetBounds(170, 208, 477, 26)
        Me.lblAntwoord.SetBounds(12, 236, 150, 24)
        Me.lblAntwoord.Text = "lblAntwoord"
        Me.lstAntwoorden.SetBounds(170, 284, 477, 82)
        Me.txtAntwoord.SetBounds(170, 234, 477, 44)
        Me.lblKomtVoorIn.SetBounds(12, 95, 150, 24)
        Me.lblKomtVoorIn.Text = "lblKomtVoorIn"
        Me.lstKomtVoorIn.SetBounds(170, 145, 477, 82)
        Me.txtKomtVoorIn.SetBounds(170, 93, 477, 44)
        Me.lblAanvullendOnderzoek.SetBounds(12, 208, 150, 24)
        Me.lblAanvullendOnderzoek.Text = "lblAanvullendOnderzoek"
        Me.optAanvullendOnderzoekJa.SetBounds(0, 2, 100, 22)
        Me.optAanvullendOnderzoekJa.Text = "Ja"
        Me.optAanvullendOnderzoekNee.SetBounds(110, 2, 100, 22)
        Me.optAanvullendOnderzoekNee.Text = "Nee"
        Me.lblToelichting.SetBounds(12, 380, 150, 59)
        Me.lblToelichting.Text = "lblToelichting"
        Me.txtToelichting.SetBounds(170, 378, 477, 70)
        Me.lblToelichtingInformatie.Visible = False
        Me.lblToelichtingInformatie.Text = "lblToelichtingInformatie"
        Me.lblToelichtingExtensieStandaardteksten.Visible = False
        Me.lblToelichtingExtensieStandaardteksten.Text = "lblToelichtingExtensieStandaardteksten"
        Me.btnInformatieTonenToelichting.SetBounds(592, 380, 25, 25)
        Me.btnInformatieTonenToelichting.Text = "btnInformatieTonenToelichting"
        Me.btnStandaardTekstenToelichting.SetBounds(622, 380, 25, 25)
        Me.btnStandaardTekstenToelichting.Text = "btnStandaardTekstenToelichting"
        Me.lblOpmerking.SetBounds(12, 457, 150, 59)
        Me.lblOpmerking.Text = "lblOpmerking"
        Me.txtOpmerking.SetBounds(170, 455, 477, 70)
        Me.lblOpmerkingInformatie.Visible = False
        Me.lblOpmerkingInformatie.Text = "lblOpmerkingInformatie"
        Me.lblOpmerkingExtensieStandaardteksten.Visible = False
        Me.lblOpmerkingExtensieStandaardteksten.Text = "lblOpmerkingExtensieStandaardteksten"
        Me.btnInformatieTonenOpmerking.SetBounds(592, 457, 25, 25)
        Me.btnInformatieTonenOpmerking.Text = "btnInformatieTonenOpmerking"
        Me.btnStandaardTekstenOpmerking.SetBounds(622, 457, 25, 25)
        Me.btnStandaardTekstenOpmerking.Text = "btnStandaardTekstenOpmerking"
        Me.btnPrev.SetBounds(170, 554, 90, 26)
        Me.btnPrev.Text = "btnPrev"
        Me.btnNext.SetBounds(266, 554, 90, 26)
        Me.btnNext.Text = "btnNext"
        Me.btnOK.SetBounds(461, 554, 90, 26)
        Me.btnOK.Text = "btnOK"
        Me.btnQuit.SetBounds(557, 554, 90, 26)
        Me.btnQuit.Text = "btnQuit"
        ' each pair of options is a group of its own, in the panel the caller shows or hides
        Me.pnlAanwezigJaNee.Controls.AddRange(New System.Windows.Forms.Control() {Me.optAanwezigJa, Me.optAanwezigNee, Me.optAanwezigNVT})
        Me.pnlBronInspecteerbaar.Controls.AddRange(New System.Windows.Forms.Control() {Me.optAanvullendOnderzoekJa, Me.optAanvullendOnderzoekNee})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblVraag, Me.lblVraagTekst, Me.lblAanwezigJaNee, Me.pnlAanwezigJaNee, Me.pnlBronInspecteerbaar, Me.lblAntwoord, Me.lstAntwoorden, Me.txtAntwoord, Me.lblKomtVoorIn, Me.lstKomtVoorIn, Me.txtKomtVoorIn, Me.lblAanvullendOnderzoek, Me.lblToelichting, Me.txtToelichting, Me.lblToelichtingInformatie, Me.lblToelichtingExtensieStandaardteksten, Me.btnInformatieTonenToelichting, Me.btnStandaardTekstenToelichting, Me.lblOpmerking, Me.txtOpmerking, Me.lblOpmerkingInformatie, Me.lblOpmerkingExtensieStandaardteksten, Me.btnInformatieTonenOpmerking, Me.btnStandaardTekstenOpmerking, Me.btnPrev, Me.btnNext, Me.btnOK, Me.btnQuit})
        Me.ClientSize = New System.Drawing.Size(665, 590)
        Me.AutoScroll = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormulierVraag"
    End Sub

    Public TypeVraag As String = ""

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Me.DialogResult = If(btnNext.Text = btnOK.Text, DialogResult.OK, DialogResult.Yes)
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        Me.DialogResult = DialogResult.No
    End Sub

    Private Sub btnQuit_Click(sender As Object, e As EventArgs) Handles btnQuit.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Shows the question's information text that the caller put in lblToelichtingInformatie or
    ''' lblOpmerkingInformatie.
    ''' </summary>
    Private Sub btnInformatieTonen_Click(sender As Object, e As EventArgs) Handles btnInformatieTonenToelichting.Click, btnInformatieTonenOpmerking.Click
        MsgBox(If(sender Is btnInformatieTonenToelichting, lblToelichtingInformatie, lblOpmerkingInformatie).Text, MsgBoxStyle.Information, gsSoftwareNaam)
    End Sub

    ''' <summary>
    ''' Offers the standard texts of the question's extension (lblToelichtingExtensieStandaardteksten
    ''' or lblOpmerkingExtensieStandaardteksten, e.g. "*.TLC") in the large editor, as the project
    ''' form's StandaardTeksten_Click does; OK puts the edited text in the box.
    ''' </summary>
    Private Sub btnStandaardTeksten_Click(sender As Object, e As EventArgs) Handles btnStandaardTekstenToelichting.Click, btnStandaardTekstenOpmerking.Click
        Dim lbToelichting As Boolean = sender Is btnStandaardTekstenToelichting
        Dim txtVeld As TextBox = If(lbToelichting, txtToelichting, txtOpmerking)
        Dim frm As New InvoerGroot
        With frm
            .Text = TEKST(108) & ": '" & If(lbToelichting, lblToelichting, lblOpmerking).Text & "'"
            .Icon = frmHoofdmenu.Icon
            SetSplitterInvoerGroot(frm)
            For Each loBestand As IO.FileInfo In New IO.DirectoryInfo(IO.Path.GetDirectoryName(gsDirConfigCentraal)).GetFiles(If(lbToelichting, lblToelichtingExtensieStandaardteksten, lblOpmerkingExtensieStandaardteksten).Text, IO.SearchOption.TopDirectoryOnly)
                .filStandaardTeksten.Items.Add(loBestand.Name)
            Next
            .txtGroot.Text = txtVeld.Text
            .ShowDialog()
            If .cmdOK.Enabled = False Then txtVeld.Text = Trim(.txtGroot.Text)
            SaveSplitterInvoerGroot(frm)
        End With
        frm.Dispose()
    End Sub

End Class
