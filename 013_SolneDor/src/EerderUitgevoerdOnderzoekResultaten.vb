''' <summary>
''' The results of one earlier investigation: add, change and delete them; Opslaan answers SAVE in
''' lblCloseMethode.
''' </summary>
Public Class EerderUitgevoerdOnderzoekResultaten
    Inherits System.Windows.Forms.Form

    Friend WithEvents treeOverzicht As System.Windows.Forms.TreeView
    Friend WithEvents lblEerderOnderzoekID As System.Windows.Forms.Label
    Friend WithEvents cmbDescription As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEUORMaterial As System.Windows.Forms.ComboBox
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents txtSize As System.Windows.Forms.TextBox
    Friend WithEvents lblHechtgebonden As System.Windows.Forms.Label
    Friend WithEvents optHechtgebondenJa As System.Windows.Forms.RadioButton
    Friend WithEvents optHechtgebondenNee As System.Windows.Forms.RadioButton
    Friend WithEvents optHechtgebondenOnbekend As System.Windows.Forms.RadioButton
    Friend WithEvents lblEUORBevestiging As System.Windows.Forms.Label
    Friend WithEvents cmbEUORBevestiging As System.Windows.Forms.ComboBox
    Friend WithEvents lblEUORRisicoklasse As System.Windows.Forms.Label
    Friend WithEvents cmbEUORRisicoklasse As System.Windows.Forms.ComboBox
    Friend WithEvents lblAsbestos As System.Windows.Forms.Label
    Friend WithEvents lstAsbestos As System.Windows.Forms.ListBox
    Friend WithEvents btnAsbestosAdd As System.Windows.Forms.Button
    Friend WithEvents btnAsbestosDelete As System.Windows.Forms.Button
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
    Friend WithEvents btnStandaardtekstenRemarks As System.Windows.Forms.Button
    Friend WithEvents lblCloseMethode As System.Windows.Forms.Label
    Friend WithEvents lstRecordsEerderOndResultatenShadow As System.Windows.Forms.ListBox
    Public StartupScreenIndex As Integer = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.treeOverzicht = New System.Windows.Forms.TreeView With {.Name = "treeOverzicht"}
        Me.lblEerderOnderzoekID = New System.Windows.Forms.Label With {.Name = "lblEerderOnderzoekID", .Visible = False}
        Me.cmbDescription = New System.Windows.Forms.ComboBox With {.Name = "cmbDescription"}
        Me.cmbEUORMaterial = New System.Windows.Forms.ComboBox With {.Name = "cmbEUORMaterial"}
        Me.lblSize = New System.Windows.Forms.Label With {.Name = "lblSize"}
        Me.txtSize = New System.Windows.Forms.TextBox With {.Name = "txtSize"}
        Me.lblHechtgebonden = New System.Windows.Forms.Label With {.Name = "lblHechtgebonden"}
        Me.optHechtgebondenJa = New System.Windows.Forms.RadioButton With {.Name = "optHechtgebondenJa"}
        Me.optHechtgebondenNee = New System.Windows.Forms.RadioButton With {.Name = "optHechtgebondenNee"}
        Me.optHechtgebondenOnbekend = New System.Windows.Forms.RadioButton With {.Name = "optHechtgebondenOnbekend"}
        Me.lblEUORBevestiging = New System.Windows.Forms.Label With {.Name = "lblEUORBevestiging"}
        Me.cmbEUORBevestiging = New System.Windows.Forms.ComboBox With {.Name = "cmbEUORBevestiging"}
        Me.lblEUORRisicoklasse = New System.Windows.Forms.Label With {.Name = "lblEUORRisicoklasse"}
        Me.cmbEUORRisicoklasse = New System.Windows.Forms.ComboBox With {.Name = "cmbEUORRisicoklasse"}
        Me.lblAsbestos = New System.Windows.Forms.Label With {.Name = "lblAsbestos"}
        Me.lstAsbestos = New System.Windows.Forms.ListBox With {.Name = "lstAsbestos"}
        Me.btnAsbestosAdd = New System.Windows.Forms.Button With {.Name = "btnAsbestosAdd"}
        Me.btnAsbestosDelete = New System.Windows.Forms.Button With {.Name = "btnAsbestosDelete"}
        Me.lblRemarks = New System.Windows.Forms.Label With {.Name = "lblRemarks"}
        Me.txtRemarks = New System.Windows.Forms.TextBox With {.Name = "txtRemarks"}
        Me.btnStandaardtekstenRemarks = New System.Windows.Forms.Button With {.Name = "btnStandaardtekstenRemarks"}
        Me.lblCloseMethode = New System.Windows.Forms.Label With {.Name = "lblCloseMethode", .Visible = False}
        Me.lstRecordsEerderOndResultatenShadow = New System.Windows.Forms.ListBox With {.Name = "lstRecordsEerderOndResultatenShadow", .Visible = False}
        Me.treeOverzicht.SetBounds(12, 12, 536, 150)
        Me.lblEerderOnderzoekID.SetBounds(12, 170, 536, 24)
        Me.lblEerderOnderzoekID.Text = "lblEerderOnderzoekID"
        Me.cmbDescription.SetBounds(12, 198, 536, 24)
        Me.cmbEUORMaterial.SetBounds(12, 226, 536, 24)
        Me.lblSize.SetBounds(12, 254, 536, 24)
        Me.lblSize.Text = "lblSize"
        Me.txtSize.SetBounds(12, 282, 536, 24)
        Me.lblHechtgebonden.SetBounds(12, 310, 536, 24)
        Me.lblHechtgebonden.Text = "lblHechtgebonden"
        Me.optHechtgebondenJa.SetBounds(12, 338, 536, 24)
        Me.optHechtgebondenJa.Text = "optHechtgebondenJa"
        Me.optHechtgebondenNee.SetBounds(12, 366, 536, 24)
        Me.optHechtgebondenNee.Text = "optHechtgebondenNee"
        Me.optHechtgebondenOnbekend.SetBounds(12, 394, 536, 24)
        Me.optHechtgebondenOnbekend.Text = "optHechtgebondenOnbekend"
        Me.lblEUORBevestiging.SetBounds(12, 422, 536, 24)
        Me.lblEUORBevestiging.Text = "lblEUORBevestiging"
        Me.cmbEUORBevestiging.SetBounds(12, 450, 536, 24)
        Me.lblEUORRisicoklasse.SetBounds(12, 478, 536, 24)
        Me.lblEUORRisicoklasse.Text = "lblEUORRisicoklasse"
        Me.cmbEUORRisicoklasse.SetBounds(12, 506, 536, 24)
        Me.lblAsbestos.SetBounds(12, 534, 536, 24)
        Me.lblAsbestos.Text = "lblAsbestos"
        Me.lstAsbestos.SetBounds(12, 562, 536, 80)
        Me.btnAsbestosAdd.SetBounds(12, 650, 536, 24)
        Me.btnAsbestosAdd.Text = "btnAsbestosAdd"
        Me.btnAsbestosDelete.SetBounds(12, 678, 536, 24)
        Me.btnAsbestosDelete.Text = "btnAsbestosDelete"
        Me.lblRemarks.SetBounds(12, 706, 536, 24)
        Me.lblRemarks.Text = "lblRemarks"
        Me.txtRemarks.SetBounds(12, 734, 536, 24)
        Me.btnStandaardtekstenRemarks.SetBounds(12, 762, 536, 24)
        Me.btnStandaardtekstenRemarks.Text = "btnStandaardtekstenRemarks"
        Me.lblCloseMethode.SetBounds(12, 790, 536, 24)
        Me.lblCloseMethode.Text = "lblCloseMethode"
        Me.lstRecordsEerderOndResultatenShadow.SetBounds(12, 818, 536, 80)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.treeOverzicht, Me.lblEerderOnderzoekID, Me.cmbDescription, Me.cmbEUORMaterial, Me.lblSize, Me.txtSize, Me.lblHechtgebonden, Me.optHechtgebondenJa, Me.optHechtgebondenNee, Me.optHechtgebondenOnbekend, Me.lblEUORBevestiging, Me.cmbEUORBevestiging, Me.lblEUORRisicoklasse, Me.cmbEUORRisicoklasse, Me.lblAsbestos, Me.lstAsbestos, Me.btnAsbestosAdd, Me.btnAsbestosDelete, Me.lblRemarks, Me.txtRemarks, Me.btnStandaardtekstenRemarks, Me.lblCloseMethode, Me.lstRecordsEerderOndResultatenShadow})
        Me.ClientSize = New System.Drawing.Size(560, 900)
        Me.AutoScroll = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "EerderUitgevoerdOnderzoekResultaten"
    End Sub

    Friend WithEvents btnNieuw As New System.Windows.Forms.Button With {.Name = "btnNieuw", .Text = "Nieuw"}
    Friend WithEvents btnVerwijderen As New System.Windows.Forms.Button With {.Name = "btnVerwijderen", .Text = "Verwijderen"}
    Friend WithEvents btnOpslaan As New System.Windows.Forms.Button With {.Name = "btnOpslaan", .Text = "Opslaan"}
    Friend WithEvents btnAnnuleren As New System.Windows.Forms.Button With {.Name = "btnAnnuleren", .Text = "Annuleren"}
    Private liRecord As Integer = -1

    ''' <summary>
    ''' The results are 62-records in lstRecordsEerderOndResultatenShadow: 2 description, 3 material,
    ''' 4 asbestos types (## between them), 5 adherence, 6 size, 7 remarks, 8 the earlier
    ''' investigation's ID, 9 attachment, 10 risk class. A tree node "N1I" + n shows record n.
    ''' </summary>
    Private Sub EerderUitgevoerdOnderzoekResultaten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The four buttons are placed at load time, relative to the client size: 36 pixels above
        ' the bottom, so with 560 by 900 they sit at y 864, and Opslaan and Annuleren sit at x 342
        ' and 448.
        btnNieuw.SetBounds(12, ClientSize.Height - 36, 100, 28)
        btnVerwijderen.SetBounds(118, ClientSize.Height - 36, 100, 28)
        btnOpslaan.SetBounds(ClientSize.Width - 218, ClientSize.Height - 36, 100, 28)
        btnAnnuleren.SetBounds(ClientSize.Width - 112, ClientSize.Height - 36, 100, 28)
        Controls.AddRange(New Control() {btnNieuw, btnVerwijderen, btnOpslaan, btnAnnuleren})
        ' Shows the record of a node that was already selected before the form loaded.
        If treeOverzicht.SelectedNode IsNot Nothing Then ToonRecord(treeOverzicht.SelectedNode)
    End Sub

    ''' <summary>
    ''' Saves the editors into the current record before AfterSelect changes liRecord; without this,
    ''' edits are lost when another node is picked.
    ''' </summary>
    Private Sub treeOverzicht_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles treeOverzicht.BeforeSelect
        BewaarRecord()
    End Sub

    Private Sub treeOverzicht_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeOverzicht.AfterSelect
        ToonRecord(e.Node)
    End Sub

    ''' <summary>
    ''' Resets liRecord to -1 first, so that picking a node that is not a record (such as N0) leaves
    ''' nothing for BewaarRecord to write back. For example, node "N1I3" gives Substring(3) = "3",
    ''' so record 3.
    ''' </summary>
    Private Sub ToonRecord(ByVal loNode As TreeNode)
        liRecord = -1
        If Not loNode.Name.StartsWith("N1I") Then Exit Sub
        liRecord = CInt(loNode.Name.Substring(3))
        Dim lsRecord As String = lstRecordsEerderOndResultatenShadow.Items(liRecord).ToString
        cmbDescription.Text = Veld(lsRecord, 2)
        cmbEUORMaterial.Text = Veld(lsRecord, 3)
        lstAsbestos.Items.Clear()
        ' Field 4 is split on ## directly rather than through Veld, which would turn the
        ' separators into line breaks. Empty parts are skipped, so an empty field gives an empty
        ' list.
        For Each lsAsbest As String In Split(gsRALVORIAAlgemeen.GetField(lsRecord, 4), "##")
            If lsAsbest <> "" Then lstAsbestos.Items.Add(lsAsbest)
        Next
        ' Adherence is stored as 1, 0 or 2; any other value, including empty, leaves all three
        ' options unchecked.
        optHechtgebondenJa.Checked = gsRALVORIAAlgemeen.GetField(lsRecord, 5) = "1"
        optHechtgebondenNee.Checked = gsRALVORIAAlgemeen.GetField(lsRecord, 5) = "0"
        optHechtgebondenOnbekend.Checked = gsRALVORIAAlgemeen.GetField(lsRecord, 5) = "2"
        txtSize.Text = Veld(lsRecord, 6)
        txtRemarks.Text = Veld(lsRecord, 7)
        ' Field 8 is not loaded into an editor; BewaarRecord writes it from lblEerderOnderzoekID.
        cmbEUORBevestiging.Text = Veld(lsRecord, 9)
        cmbEUORRisicoklasse.Text = Veld(lsRecord, 10)
    End Sub

    ''' <summary>
    ''' Stored text holds ## in place of line breaks, so multiline text fits in a one-line record.
    ''' This returns field liVeld with CRLF restored, for example "a##b" becomes "a", a line break,
    ''' then "b".
    ''' </summary>
    Private Function Veld(ByVal lsRecord As String, ByVal liVeld As Integer) As String
        Return gsRALVORIAAlgemeen.GetField(lsRecord, liVeld).Replace("##", vbCrLf)
    End Function

    ''' <summary>
    ''' Builds a fresh record from "62|". Array index i goes to field i + 2, so lblEerderOnderzoekID
    ''' at index 6 lands in field 8 and cmbEUORRisicoklasse at index 8 lands in field 10.
    ''' </summary>
    Private Sub BewaarRecord()
        If liRecord < 0 Then Exit Sub
        Dim lsRecord As String = "62|"
        Dim lsAsbest As String = ""
        For Each loItem As Object In lstAsbestos.Items
            ' Joins the items with ## and no leading separator: items A and B give "A##B".
            lsAsbest &= If(lsAsbest = "", "", "##") & loItem.ToString
        Next
        ' If no option is checked, the field is empty.
        Dim lsHecht As String = If(optHechtgebondenJa.Checked, "1", If(optHechtgebondenNee.Checked, "0", If(optHechtgebondenOnbekend.Checked, "2", "")))
        Dim lsVelden() As String = {cmbDescription.Text, cmbEUORMaterial.Text, lsAsbest, lsHecht, txtSize.Text, txtRemarks.Text, lblEerderOnderzoekID.Text, cmbEUORBevestiging.Text, cmbEUORRisicoklasse.Text}
        For liVeld As Integer = 0 To lsVelden.Length - 1
            gsRALVORIAGeneral.SetField(lsRecord, liVeld + 2, lsVelden(liVeld).Replace(vbCrLf, "##"))
        Next
        lstRecordsEerderOndResultatenShadow.Items(liRecord) = lsRecord
        ' Keeps the tree label in step with the edited description.
        treeOverzicht.Nodes("N0").Nodes("N1I" & liRecord).Text = cmbDescription.Text
    End Sub

    ''' <summary>
    ''' Saves the current record, then appends an empty record whose index becomes its tree key.
    ''' With 4 records, the new one is index 4 and key "N1I4". Selecting the new node triggers
    ''' AfterSelect, which loads it and sets liRecord.
    ''' </summary>
    Private Sub btnNieuw_Click(sender As Object, e As EventArgs) Handles btnNieuw.Click
        BewaarRecord()
        lstRecordsEerderOndResultatenShadow.Items.Add("62|")
        Dim liNieuw As Integer = lstRecordsEerderOndResultatenShadow.Items.Count - 1
        treeOverzicht.SelectedNode = treeOverzicht.Nodes("N0").Nodes.Add("N1I" & liNieuw, "")
        cmbDescription.Focus()
    End Sub

    ''' <summary>
    ''' A deleted record is emptied; the caller skips empty records.
    ''' </summary>
    Private Sub btnVerwijderen_Click(sender As Object, e As EventArgs) Handles btnVerwijderen.Click
        ' Nothing happens when no record is shown.
        If liRecord < 0 Then Exit Sub
        ' The slot is emptied instead of removed, so later records keep the indices their tree
        ' keys use.
        lstRecordsEerderOndResultatenShadow.Items(liRecord) = ""
        treeOverzicht.Nodes("N0").Nodes.RemoveByKey("N1I" & liRecord)
        ' Prevents the next BeforeSelect from writing the editors back into the emptied slot.
        liRecord = -1
    End Sub

    Private Sub btnAsbestosAdd_Click(sender As Object, e As EventArgs) Handles btnAsbestosAdd.Click
        ' InputBox returns an empty string on cancel, so nothing is added.
        Dim lsAsbest As String = Interaction.InputBox(lblAsbestos.Text, gsSoftwareNaam)
        If lsAsbest <> "" Then lstAsbestos.Items.Add(lsAsbest)
    End Sub

    Private Sub btnAsbestosDelete_Click(sender As Object, e As EventArgs) Handles btnAsbestosDelete.Click
        If lstAsbestos.SelectedIndex > -1 Then lstAsbestos.Items.RemoveAt(lstAsbestos.SelectedIndex)
    End Sub

    Private Sub btnOpslaan_Click(sender As Object, e As EventArgs) Handles btnOpslaan.Click
        BewaarRecord()
        ' The caller reads lblCloseMethode after the form closes to tell Opslaan from Annuleren.
        lblCloseMethode.Text = "SAVE"
        Me.Close()
    End Sub

    Private Sub btnAnnuleren_Click(sender As Object, e As EventArgs) Handles btnAnnuleren.Click
        lblCloseMethode.Text = ""
        Me.Close()
    End Sub

End Class
