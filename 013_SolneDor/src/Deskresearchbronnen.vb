''' <summary>
''' The sources of the desk research of a project, listed in treeOverzicht; cmbType and lstTypeShadow
''' hold the types in step.
''' </summary>
Public Class Deskresearchbronnen
    Inherits System.Windows.Forms.Form

    Friend WithEvents treeOverzicht As System.Windows.Forms.TreeView
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents txtTitel As System.Windows.Forms.TextBox
    Friend WithEvents lblDocument As System.Windows.Forms.Label
    Friend WithEvents txtDocument As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectDocument As System.Windows.Forms.Button
    Friend WithEvents btnOpenDocument As System.Windows.Forms.Button
    Friend WithEvents btnTakePicture As System.Windows.Forms.Button
    Friend WithEvents btnEditRALVORIAMarker As System.Windows.Forms.Button
    Friend WithEvents lblHerkomstDocument As System.Windows.Forms.Label
    Friend WithEvents txtHerkomstDocument As System.Windows.Forms.TextBox
    Friend WithEvents lblNaamGeinterviewde As System.Windows.Forms.Label
    Friend WithEvents txtNaamGeinterviewde As System.Windows.Forms.TextBox
    Friend WithEvents lblFunctie As System.Windows.Forms.Label
    Friend WithEvents txtFunctie As System.Windows.Forms.TextBox
    Friend WithEvents lblTelefoonnummer As System.Windows.Forms.Label
    Friend WithEvents txtTelefoonnummer As System.Windows.Forms.TextBox
    Friend WithEvents lblLocatieOpname As System.Windows.Forms.Label
    Friend WithEvents txtLocatieOpname As System.Windows.Forms.TextBox
    Friend WithEvents lblJaar As System.Windows.Forms.Label
    Friend WithEvents txtJaar As System.Windows.Forms.TextBox
    Friend WithEvents lblConclusie As System.Windows.Forms.Label
    Friend WithEvents txtConclusie As System.Windows.Forms.TextBox
    Friend WithEvents lblbgverbouwingsjaar As System.Windows.Forms.Label
    Friend WithEvents txtbgVerbouwingsJaar As System.Windows.Forms.TextBox
    Friend WithEvents lblbgMogelijkeAsbest As System.Windows.Forms.Label
    Friend WithEvents txtbgMogelijkeAsbest As System.Windows.Forms.TextBox
    Friend WithEvents lblbgPlannen As System.Windows.Forms.Label
    Friend WithEvents txtbgPlannen As System.Windows.Forms.TextBox
    Friend WithEvents lblbgEerdereInventarisatie As System.Windows.Forms.Label
    Friend WithEvents txtbgEerdereInventarisatie As System.Windows.Forms.TextBox
    Friend WithEvents btnStandaardTekstenEerdereInventarisatie As System.Windows.Forms.Button
    Friend WithEvents lblbgEerdereSanering As System.Windows.Forms.Label
    Friend WithEvents txtbgEerdereSanering As System.Windows.Forms.TextBox
    Friend WithEvents btnStandaardTekstenEerdereSanering As System.Windows.Forms.Button
    Friend WithEvents lblbgGeenInfo As System.Windows.Forms.Label
    Friend WithEvents chkbbgGeenInfo As System.Windows.Forms.CheckBox
    Friend WithEvents lblInRapportage As System.Windows.Forms.Label
    Friend WithEvents chkOpnemenRapport As System.Windows.Forms.CheckBox
    Friend WithEvents lblGevalideerd As System.Windows.Forms.Label
    Friend WithEvents pnlGevalideerd As System.Windows.Forms.Panel
    Friend WithEvents optGevalideerdJa As System.Windows.Forms.RadioButton
    Friend WithEvents optGevalideerdNee As System.Windows.Forms.RadioButton
    Friend WithEvents lstTypeShadow As System.Windows.Forms.ListBox
    Friend WithEvents btnOpslaan As System.Windows.Forms.Button
    Private liRecord As Integer = -1
    Private lbChanged As Boolean = False
    Public StartupScreenIndex As Integer = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.treeOverzicht = New System.Windows.Forms.TreeView With {.Name = "treeOverzicht"}
        Me.cmbType = New System.Windows.Forms.ComboBox With {.Name = "cmbType"}
        Me.txtTitel = New System.Windows.Forms.TextBox With {.Name = "txtTitel"}
        Me.lblDocument = New System.Windows.Forms.Label With {.Name = "lblDocument"}
        Me.txtDocument = New System.Windows.Forms.TextBox With {.Name = "txtDocument"}
        Me.btnSelectDocument = New System.Windows.Forms.Button With {.Name = "btnSelectDocument"}
        Me.btnOpenDocument = New System.Windows.Forms.Button With {.Name = "btnOpenDocument"}
        Me.btnTakePicture = New System.Windows.Forms.Button With {.Name = "btnTakePicture"}
        Me.btnEditRALVORIAMarker = New System.Windows.Forms.Button With {.Name = "btnEditRALVORIAMarker"}
        Me.lblHerkomstDocument = New System.Windows.Forms.Label With {.Name = "lblHerkomstDocument"}
        Me.txtHerkomstDocument = New System.Windows.Forms.TextBox With {.Name = "txtHerkomstDocument"}
        Me.lblNaamGeinterviewde = New System.Windows.Forms.Label With {.Name = "lblNaamGeinterviewde"}
        Me.txtNaamGeinterviewde = New System.Windows.Forms.TextBox With {.Name = "txtNaamGeinterviewde"}
        Me.lblFunctie = New System.Windows.Forms.Label With {.Name = "lblFunctie"}
        Me.txtFunctie = New System.Windows.Forms.TextBox With {.Name = "txtFunctie"}
        Me.lblTelefoonnummer = New System.Windows.Forms.Label With {.Name = "lblTelefoonnummer"}
        Me.txtTelefoonnummer = New System.Windows.Forms.TextBox With {.Name = "txtTelefoonnummer"}
        Me.lblLocatieOpname = New System.Windows.Forms.Label With {.Name = "lblLocatieOpname"}
        Me.txtLocatieOpname = New System.Windows.Forms.TextBox With {.Name = "txtLocatieOpname"}
        Me.lblJaar = New System.Windows.Forms.Label With {.Name = "lblJaar"}
        Me.txtJaar = New System.Windows.Forms.TextBox With {.Name = "txtJaar"}
        Me.lblConclusie = New System.Windows.Forms.Label With {.Name = "lblConclusie"}
        Me.txtConclusie = New System.Windows.Forms.TextBox With {.Name = "txtConclusie"}
        Me.lblbgverbouwingsjaar = New System.Windows.Forms.Label With {.Name = "lblbgverbouwingsjaar"}
        Me.txtbgVerbouwingsJaar = New System.Windows.Forms.TextBox With {.Name = "txtbgVerbouwingsJaar"}
        Me.lblbgMogelijkeAsbest = New System.Windows.Forms.Label With {.Name = "lblbgMogelijkeAsbest"}
        Me.txtbgMogelijkeAsbest = New System.Windows.Forms.TextBox With {.Name = "txtbgMogelijkeAsbest"}
        Me.lblbgPlannen = New System.Windows.Forms.Label With {.Name = "lblbgPlannen"}
        Me.txtbgPlannen = New System.Windows.Forms.TextBox With {.Name = "txtbgPlannen"}
        Me.lblbgEerdereInventarisatie = New System.Windows.Forms.Label With {.Name = "lblbgEerdereInventarisatie"}
        Me.txtbgEerdereInventarisatie = New System.Windows.Forms.TextBox With {.Name = "txtbgEerdereInventarisatie"}
        Me.btnStandaardTekstenEerdereInventarisatie = New System.Windows.Forms.Button With {.Name = "btnStandaardTekstenEerdereInventarisatie"}
        Me.lblbgEerdereSanering = New System.Windows.Forms.Label With {.Name = "lblbgEerdereSanering"}
        Me.txtbgEerdereSanering = New System.Windows.Forms.TextBox With {.Name = "txtbgEerdereSanering"}
        Me.btnStandaardTekstenEerdereSanering = New System.Windows.Forms.Button With {.Name = "btnStandaardTekstenEerdereSanering"}
        Me.lblbgGeenInfo = New System.Windows.Forms.Label With {.Name = "lblbgGeenInfo"}
        Me.chkbbgGeenInfo = New System.Windows.Forms.CheckBox With {.Name = "chkbbgGeenInfo"}
        Me.lblInRapportage = New System.Windows.Forms.Label With {.Name = "lblInRapportage"}
        Me.chkOpnemenRapport = New System.Windows.Forms.CheckBox With {.Name = "chkOpnemenRapport"}
        Me.lblGevalideerd = New System.Windows.Forms.Label With {.Name = "lblGevalideerd"}
        Me.pnlGevalideerd = New System.Windows.Forms.Panel With {.Name = "pnlGevalideerd"}
        Me.optGevalideerdJa = New System.Windows.Forms.RadioButton With {.Name = "optGevalideerdJa", .Text = "Ja"}
        Me.optGevalideerdNee = New System.Windows.Forms.RadioButton With {.Name = "optGevalideerdNee", .Text = "Nee"}
        Me.lstTypeShadow = New System.Windows.Forms.ListBox With {.Name = "lstTypeShadow", .Visible = False}
        Me.btnOpslaan = New System.Windows.Forms.Button With {.Name = "btnOpslaan", .Text = "Opslaan"}
        ' The tree on the left; title and type above the rows that ShowHide stacks from 115 down
        ' (Top only): labels at 330, fields at 530; "in the report" shares the first row.
        Me.treeOverzicht.SetBounds(12, 12, 300, 576)
        Me.treeOverzicht.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        Me.txtTitel.SetBounds(330, 20, 620, 24)
        Me.cmbType.SetBounds(330, 60, 620, 24)
        Me.lblLocatieOpname.SetBounds(330, 115, 190, 24)
        Me.lblLocatieOpname.Text = "Locatie opname:"
        Me.txtLocatieOpname.SetBounds(530, 113, 220, 24)
        Me.lblInRapportage.SetBounds(770, 115, 140, 24)
        Me.lblInRapportage.Text = "Opnemen in rapport:"
        Me.chkOpnemenRapport.SetBounds(920, 107, 30, 24)
        Me.lblDocument.SetBounds(330, 150, 190, 24)
        Me.lblDocument.Text = "Document:"
        Me.txtDocument.SetBounds(530, 148, 420, 24)
        Me.btnSelectDocument.SetBounds(955, 138, 30, 24)
        Me.btnSelectDocument.Text = "..."
        Me.btnOpenDocument.SetBounds(955, 138, 30, 24)
        Me.btnTakePicture.SetBounds(955, 138, 30, 24)
        Me.btnEditRALVORIAMarker.SetBounds(955, 128, 30, 24)
        Me.lblJaar.SetBounds(330, 185, 190, 24)
        Me.lblJaar.Text = "Jaar:"
        Me.txtJaar.SetBounds(530, 183, 420, 24)
        Me.lblHerkomstDocument.SetBounds(330, 220, 190, 24)
        Me.lblHerkomstDocument.Text = "Herkomst document:"
        Me.txtHerkomstDocument.SetBounds(530, 218, 420, 24)
        Me.lblGevalideerd.SetBounds(330, 255, 190, 24)
        Me.lblGevalideerd.Text = "Gevalideerd:"
        Me.pnlGevalideerd.SetBounds(530, 253, 420, 24)
        Me.optGevalideerdJa.SetBounds(0, 0, 100, 22)
        Me.optGevalideerdNee.SetBounds(110, 0, 100, 22)
        Me.pnlGevalideerd.Controls.AddRange(New System.Windows.Forms.Control() {Me.optGevalideerdJa, Me.optGevalideerdNee})
        Me.lblNaamGeinterviewde.SetBounds(330, 290, 190, 24)
        Me.lblNaamGeinterviewde.Text = "Naam geïnterviewde:"
        Me.txtNaamGeinterviewde.SetBounds(530, 288, 420, 24)
        Me.lblTelefoonnummer.SetBounds(330, 325, 190, 24)
        Me.lblTelefoonnummer.Text = "Telefoonnummer:"
        Me.txtTelefoonnummer.SetBounds(530, 323, 420, 24)
        Me.lblFunctie.SetBounds(330, 360, 190, 24)
        Me.lblFunctie.Text = "Functie:"
        Me.txtFunctie.SetBounds(530, 358, 420, 24)
        Me.lblConclusie.SetBounds(330, 395, 190, 24)
        Me.lblConclusie.Text = "Beschrijving:"
        Me.txtConclusie.SetBounds(530, 393, 420, 80)
        Me.txtConclusie.Multiline = True
        Me.lblbgverbouwingsjaar.SetBounds(330, 480, 190, 24)
        Me.lblbgverbouwingsjaar.Text = "Verbouwingsjaar:"
        Me.txtbgVerbouwingsJaar.SetBounds(530, 478, 420, 24)
        Me.lblbgMogelijkeAsbest.SetBounds(330, 515, 190, 24)
        Me.lblbgMogelijkeAsbest.Text = "Mogelijk asbest:"
        Me.txtbgMogelijkeAsbest.SetBounds(530, 513, 420, 24)
        Me.lblbgPlannen.SetBounds(330, 550, 190, 24)
        Me.lblbgPlannen.Text = "Plannen:"
        Me.txtbgPlannen.SetBounds(530, 548, 420, 24)
        Me.lblbgEerdereInventarisatie.SetBounds(330, 585, 190, 24)
        Me.lblbgEerdereInventarisatie.Text = "Eerdere inventarisatie:"
        Me.txtbgEerdereInventarisatie.SetBounds(530, 583, 420, 24)
        Me.btnStandaardTekstenEerdereInventarisatie.SetBounds(955, 583, 30, 24)
        Me.btnStandaardTekstenEerdereInventarisatie.Text = "..."
        Me.lblbgEerdereSanering.SetBounds(330, 620, 190, 24)
        Me.lblbgEerdereSanering.Text = "Eerdere sanering:"
        Me.txtbgEerdereSanering.SetBounds(530, 618, 420, 24)
        Me.btnStandaardTekstenEerdereSanering.SetBounds(955, 618, 30, 24)
        Me.btnStandaardTekstenEerdereSanering.Text = "..."
        Me.lblbgGeenInfo.SetBounds(330, 655, 190, 24)
        Me.lblbgGeenInfo.Text = "Geen informatie:"
        Me.chkbbgGeenInfo.SetBounds(530, 653, 30, 24)
        Me.lstTypeShadow.SetBounds(12, 600, 300, 80)
        ' Save at the bottom right, inside the form.
        Me.btnOpslaan.SetBounds(868, 558, 120, 30)
        Me.btnOpslaan.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.treeOverzicht, Me.cmbType, Me.txtTitel, Me.lblDocument, Me.txtDocument, Me.btnSelectDocument, Me.btnOpenDocument, Me.btnTakePicture, Me.btnEditRALVORIAMarker, Me.lblHerkomstDocument, Me.txtHerkomstDocument, Me.lblNaamGeinterviewde, Me.txtNaamGeinterviewde, Me.lblFunctie, Me.txtFunctie, Me.lblTelefoonnummer, Me.txtTelefoonnummer, Me.lblLocatieOpname, Me.txtLocatieOpname, Me.lblJaar, Me.txtJaar, Me.lblConclusie, Me.txtConclusie, Me.lblbgverbouwingsjaar, Me.txtbgVerbouwingsJaar, Me.lblbgMogelijkeAsbest, Me.txtbgMogelijkeAsbest, Me.lblbgPlannen, Me.txtbgPlannen, Me.lblbgEerdereInventarisatie, Me.txtbgEerdereInventarisatie, Me.btnStandaardTekstenEerdereInventarisatie, Me.lblbgEerdereSanering, Me.txtbgEerdereSanering, Me.btnStandaardTekstenEerdereSanering, Me.lblbgGeenInfo, Me.chkbbgGeenInfo, Me.lblInRapportage, Me.chkOpnemenRapport, Me.lblGevalideerd, Me.pnlGevalideerd, Me.lstTypeShadow, Me.btnOpslaan})
        Me.AutoScroll = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "Deskresearchbronnen"
    End Sub

    ''' <summary>
    ''' Shows the "11|" record of the chosen node: 2 title, 4 type, 5 document, 6 in the report,
    ''' 7 conclusion, 8 type code, 11 place, 12 function, 13 phone, 14 origin, 16 name, 17 validated
    ''' ("1"/"0"), 18 year.
    ''' </summary>
    Private Sub treeOverzicht_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeOverzicht.AfterSelect
        liRecord = If(e.Node.Name.StartsWith("N1I"), CInt(e.Node.Name.Substring(3)), -1)
        Dim lsRecord As String = If(liRecord > 0, gsDeskresearchRecords(liRecord), "11|")
        txtTitel.Text = GetField(lsRecord, 2)
        cmbType.SelectedIndex = cmbType.Items.IndexOf(GetField(lsRecord, 4))
        txtDocument.Text = GetField(lsRecord, 5)
        chkOpnemenRapport.Checked = GetField(lsRecord, 6) <> "0"
        txtConclusie.Text = GetField(lsRecord, 7).Replace("##", vbCrLf)
        txtLocatieOpname.Text = GetField(lsRecord, 11)
        txtFunctie.Text = GetField(lsRecord, 12)
        txtTelefoonnummer.Text = GetField(lsRecord, 13)
        txtHerkomstDocument.Text = GetField(lsRecord, 14)
        txtNaamGeinterviewde.Text = GetField(lsRecord, 16)
        optGevalideerdJa.Checked = GetField(lsRecord, 17) = "1"
        optGevalideerdNee.Checked = Not optGevalideerdJa.Checked
        txtJaar.Text = GetField(lsRecord, 18)
    End Sub

    ''' <summary>
    ''' Writes the fields back into the chosen record, or into a new one when the root is chosen;
    ''' fields this form does not show keep their value.
    ''' </summary>
    Private Sub btnOpslaan_Click(sender As Object, e As EventArgs) Handles btnOpslaan.Click
        If txtTitel.Text.Trim = "" Or cmbType.SelectedIndex < 0 Then Exit Sub
        If liRecord < 1 Then
            giNrDeskresearchRecords += 1
            ReDim Preserve gsDeskresearchRecords(giNrDeskresearchRecords)
            liRecord = giNrDeskresearchRecords
            gsDeskresearchRecords(liRecord) = "11||" & Now.ToString & "|"
            treeOverzicht.Nodes("N0").Nodes.Add("N1I" & liRecord.ToString, txtTitel.Text)
        End If
        Dim lsRecord As String = gsDeskresearchRecords(liRecord)
        SetField(lsRecord, 2, txtTitel.Text)
        SetField(lsRecord, 4, cmbType.Text)
        SetField(lsRecord, 5, txtDocument.Text)
        SetField(lsRecord, 6, If(chkOpnemenRapport.Checked, "1", "0"))
        SetField(lsRecord, 7, txtConclusie.Text.Replace(vbCrLf, "##"))
        SetField(lsRecord, 8, lstTypeShadow.Items(cmbType.SelectedIndex).ToString)
        SetField(lsRecord, 9, Now.ToString)
        SetField(lsRecord, 11, txtLocatieOpname.Text)
        SetField(lsRecord, 12, txtFunctie.Text)
        SetField(lsRecord, 13, txtTelefoonnummer.Text)
        SetField(lsRecord, 14, txtHerkomstDocument.Text)
        SetField(lsRecord, 16, txtNaamGeinterviewde.Text)
        SetField(lsRecord, 17, If(optGevalideerdJa.Checked, "1", "0"))
        SetField(lsRecord, 18, txtJaar.Text)
        gsDeskresearchRecords(liRecord) = lsRecord
        treeOverzicht.Nodes("N0").Nodes("N1I" & liRecord.ToString).Text = txtTitel.Text
        lbChanged = True
    End Sub

    Private Sub Deskresearchbronnen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not lbChanged Then Exit Sub
        frmInspectie.FillBronnenDeskresearch()
        frmInspectie.SetControlsProjectChange(True, 0)
    End Sub

End Class
