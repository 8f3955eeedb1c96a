''' <summary>
''' The smaller dialogs of the project form, each opened by the project form's own handler while
''' the shipped example project is open, filled and saved as a user does; the test then reads
''' what the project form reads back.
''' </summary>
Public Class ProjectDialogTests
    <Fact>
    Public Sub EerderUitgevoerdOnderzoekShowsTheEntryAndSavesTheChange()
        MetOpenProject(Sub(frm)
                       giNrEerderUitgevoerdOnderzoek = 1
                       ReDim gsEerderUitgevoerdOnderzoek(1)
                       gsEerderUitgevoerdOnderzoek(1) = "29|Bureau A|SCA-1|||R-1|01-01-2020|toelichting|Onderzoek 2020|1|0|ID1|Inventarisatie|"
                       frm.FillEerderUitgevoerdOnderzoek()
                       frm.lstEerderUitgevoerdOnderzoek.SelectedIndex = 0
                       Dim lsGetoond As String = ""
                       Answer(DialogResult.OK, "EerderUitgevoerdOnderzoek", Sub(f)
                                                                                Dim d As EerderUitgevoerdOnderzoek = f
                                                                                lsGetoond = d.txtEerderOnderzoekDoor.Text
                                                                                ' A new entry begun and cancelled: the edit below still changes the shown entry.
                                                                                d.btnAdd.PerformClick()
                                                                                d.btnCancel.PerformClick()
                                                                                d.txtTitel.Text = "Onderzoek 2021"
                                                                                d.btnOpslaan.PerformClick()
                                                                            End Sub)
                       frm.btnEerderUitgevoerdOnderzoek_Click(frm.btnEerderUitgevoerdOnderzoek, EventArgs.Empty)
                       Answer(DialogResult.None)
                       Assert.Equal("Bureau A", lsGetoond)
                       Assert.Equal({"Onderzoek 2021"}, frm.lstEerderUitgevoerdOnderzoek.Items.Cast(Of String).ToArray())
                       Assert.Equal("Bureau A", GetField(gsEerderUitgevoerdOnderzoek(1), 2))
                   End Sub)
    End Sub

    <Fact>
    Public Sub DigitaleInformatiedragersShowsTheCarrierAndSavesTheChange()
        MetOpenProject(Sub(frm)
                       giNrDigitaleInformatiedragers = 1
                       ReDim gsDigitaleInformatiedragers(1)
                       gsDigitaleInformatiedragers(1) = "33|USB-1|Foto's##tekeningen|2019|20200101000000|"
                       frm.FillDigitaleInformatiedragers()
                       frm.lstDigInformatiedragers.SelectedIndex = 0
                       Dim lsGetoond As String = ""
                       Answer(DialogResult.OK, "DigitaleInformatiedragers", Sub(f)
                                                                                Dim d As DigitaleInformatiedragers = f
                                                                                lsGetoond = d.txtOmschrijving.Text
                                                                                ' A new carrier begun and cancelled: the edit below still changes the shown one.
                                                                                d.btnAdd.PerformClick()
                                                                                d.btnCancel.PerformClick()
                                                                                d.txtCode.Text = "USB-2"
                                                                                d.btnOpslaan.PerformClick()
                                                                            End Sub)
                       frm.btnDigInformatiedragers_Click(frm.btnDigInformatiedragers, EventArgs.Empty)
                       Answer(DialogResult.None)
                       Assert.Equal("Foto's" & vbCrLf & "tekeningen", lsGetoond)
                       Assert.Equal({"USB-2"}, frm.lstDigInformatiedragers.Items.Cast(Of String).ToArray())
                       Assert.Equal("33|USB-2|Foto's##tekeningen|2019|20200101000000|", gsDigitaleInformatiedragers(1))
                   End Sub)
    End Sub

    ''' <summary>The carrier's description edited in the large editor: a typed "|" does not appear, and the record keeps its fields.</summary>
    <Fact>
    Public Sub DigitaleInformatiedragersLargeEditorKeepsThePipeOut()
        MetOpenProject(Sub(frm)
                       giNrDigitaleInformatiedragers = 1
                       ReDim gsDigitaleInformatiedragers(1)
                       gsDigitaleInformatiedragers(1) = "33|USB-1|Foto's|2019|20200101000000|"
                       frm.FillDigitaleInformatiedragers()
                       frm.lstDigInformatiedragers.SelectedIndex = 0
                       Answer(DialogResult.OK, "DigitaleInformatiedragers", Sub(f)
                                                                                Dim d As DigitaleInformatiedragers = f
                                                                                d.btnStandaardtekstenOmschrijving.PerformClick()
                                                                                d.btnOpslaan.PerformClick()
                                                                            End Sub)
                       frm.btnDigInformatiedragers_Click(frm.btnDigInformatiedragers, EventArgs.Empty)
                       Answer(DialogResult.None)
                       Assert.Equal("33|USB-1|Foto's en video|2019|20200101000000|", gsDigitaleInformatiedragers(1))
                   End Sub, lDialoog:=Sub(f)
                                          Dim d = TryCast(f, InvoerGroot)
                                          If d Is Nothing Then Exit Sub
                                          ' typed at the end: each key as the box gets it, inserted unless its KeyPress handles it
                                          d.txtGroot.SelectionStart = d.txtGroot.TextLength
                                          For Each lcToets In " en| video"
                                              Dim loToets As New KeyPressEventArgs(lcToets)
                                              GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d.txtGroot, {loToets})
                                              If Not loToets.Handled Then d.txtGroot.SelectedText = lcToets
                                          Next
                                          d.cmdOK.PerformClick()
                                      End Sub)
    End Sub

    <Fact>
    Public Sub ValidatieMetingenShowsTheMeasurementAndSavesTheChange()
        MetOpenProject(Sub(frm)
                       giNrValidatiemetingen = 1
                       ReDim gsValidatiemetingen(1)
                       gsValidatiemetingen(1) = "34|V-1|01-02-2024|Lab B|meting.pdf|Lucht na sanering|20240201000000|"
                       frm.FillValidatiemetingen()
                       frm.lstValidatieMetingen.SelectedIndex = 0
                       Dim lsGetoond As String = ""
                       Answer(DialogResult.OK, "ValidatieMetingen", Sub(f)
                                                                        Dim d As ValidatieMetingen = f
                                                                        lsGetoond = d.txtUitgevoerdDoor.Text
                                                                        ' A new record begun and cancelled leaves the change to update the shown one.
                                                                        d.btnAdd.PerformClick()
                                                                        d.btnCancel.PerformClick()
                                                                        d.txtCode.Text = "V-2"
                                                                        d.btnOpslaan.PerformClick()
                                                                    End Sub)
                       frm.btnValidatiemetingen_Click(frm.btnValidatiemetingen, EventArgs.Empty)
                       Answer(DialogResult.None)
                       Assert.Equal("Lab B", lsGetoond)
                       Assert.Equal({"V-2"}, frm.lstValidatieMetingen.Items.Cast(Of String).ToArray())
                       Assert.Equal("Lucht na sanering", GetField(gsValidatiemetingen(1), 6))
                   End Sub)
    End Sub

    <Fact>
    Public Sub FactuurPostShowsThePostAndSavesTheChange()
        MetOpenProject(Sub(frm)
                       Dim lsOud As String = IniFileShowHideRapportage.GetString("ShowTab", "GegevensFactuur", "0")
                       IniFileShowHideRapportage.WriteString("ShowTab", "GegevensFactuur", "2")
                       giNr32Records = 1
                       ReDim gs32Records(1)
                       gs32Records(1) = "32|Inventarisatie|1|st|100|100|||"
                       frm.FillFactuurPosten(True)
                       frm.lstFactuurPrijzen.SelectedIndex = 0
                       Dim lsGetoond As String = ""
                       Answer(DialogResult.OK, "FactuurPost", Sub(f)
                                                                  Dim d As FactuurPost = f
                                                                  lsGetoond = d.cmbOmschrijving.Text
                                                                  ' Add, then Cancel, leaves the shown post to be edited.
                                                                  d.btnAdd.PerformClick()
                                                                  d.btnCancel.PerformClick()
                                                                  d.txtTotaalPrijs.Text = "150"
                                                                  d.btnOpslaan.PerformClick()
                                                              End Sub)
                       frm.btnFactuurPrijzenAdd_Click(frm.btnFactuurPrijzenAdd, EventArgs.Empty)
                       Answer(DialogResult.None)
                       IniFileShowHideRapportage.WriteString("ShowTab", "GegevensFactuur", lsOud)
                       Assert.Equal("Inventarisatie", lsGetoond)
                       Assert.Equal({"Inventarisatie (€ 150)"}, frm.lstFactuurPrijzen.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray())
                   End Sub)
    End Sub

    <Fact>
    Public Sub MonstersExtraInfoShowsThePhotosOfTheSample()
        MetOpenProject(Sub(frm)
                       Using loBeeld As New Bitmap(20, 20)
                           loBeeld.Save(gsDirProjectAktueel & "monster.jpg", Imaging.ImageFormat.Jpeg)
                       End Using
                       frm.lblMonsterToonAanvullendeInformatieMonster.Text = "M01"
                       frm.lstMonsterToonAanvullendeInformatie.Items.Clear()
                       frm.lstMonsterToonAanvullendeInformatie.Items.Add("monster.jpg|Plaat in de kelder")
                       Dim lsTitel As String = "", d As MonstersExtraInfoClass = Nothing
                       Answer(DialogResult.OK, "MonstersExtraInfoClass", Sub(f)
                                                                             d = f
                                                                             lsTitel = d.Text
                                                                             d.btnNext.PerformClick()
                                                                         End Sub)
                       Roep(frm, "btnToonAanvullendeInformatie_Click", frm.btnMonsterToonAanvullendeInformatie)
                       Answer(DialogResult.None)
                       Assert.Equal("Foto's van monster M01", lsTitel)
                       ' Read once the dialog has closed: the answer may come while its Load still waits on DoEvents.
                       Assert.Equal(1, d.giNrobjThumbMonster)
                   End Sub)
    End Sub

    ''' <summary>A question of an own form: the answer, "present" and "further research" go into its 16 record.</summary>
    <Fact>
    Public Sub FormulierVraagGivesTheAnswerToTheForm()
        MetOpenProject(Sub(frm)
                       Dim liData As Integer = gsFormulierData.Length
                       ReDim Preserve gsFormulierData(liData)
                       giNr16Records = 0
                       ReDim gs16Records(0)
                       frm.lstFormulier.Items.Clear()
                       frm.lstFormulierSchaduw.Items.Clear()
                       frm.lstFormulier.Tag = liData
                       frm.lstFormulier.Items.Add(New ListViewItem({"Is er asbest?"}))
                       frm.lstFormulierSchaduw.Items.Add("Is er asbest?|V1|1||1|0||1|")
                       ' the list view selects only once its window exists
                       Dim loHandle As IntPtr = frm.lstFormulier.Handle
                       frm.lstFormulier.Items(0).Selected = True
                       Dim lbGetoond As Boolean
                       Answer(DialogResult.OK, "FormulierVraag", Sub(f)
                                                                     Dim d As FormulierVraag = f
                                                                     lbGetoond = d.pnlAanwezigJaNee.Visible And d.pnlBronInspecteerbaar.Visible
                                                                     d.txtAntwoord.Text = "In de kelder"
                                                                     d.optAanvullendOnderzoekJa.Checked = True
                                                                     d.optAanwezigJa.Checked = True
                                                                     d.btnOK.PerformClick()
                                                                 End Sub)
                       Roep(frm, "lstFormulier_MouseClick", frm.lstFormulier, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                       Answer(DialogResult.None)
                       Assert.True(lbGetoond)
                       Assert.Equal(1, giNr16Records)
                       Assert.StartsWith("16|V1|In de kelder|1|1|Is er asbest?|1|", gs16Records(1))
                   End Sub)
    End Sub

    ''' <summary>A question with every section that the handler lays out: no two shown controls of the dialog share a place.</summary>
    <Fact>
    Public Sub FormulierVraagLaysOutItsControlsApart()
        MetOpenProject(Sub(frm)
                       Dim liData As Integer = gsFormulierData.Length
                       ReDim Preserve gsFormulierData(liData)
                       frm.lstFormulier.Items.Clear()
                       frm.lstFormulierSchaduw.Items.Clear()
                       frm.lstFormulier.Tag = liData
                       frm.lstFormulier.Items.Add(New ListViewItem({"Waar zit het?"}))
                       frm.lstFormulier.Items.Add(New ListViewItem({"Nog iets?"}))
                       ' type 2 with options, further research, occurs in with options, present, remark and explanation
                       frm.lstFormulierSchaduw.Items.Add(String.Join("|", {"Waar zit het?", "V1", "2", "Plaat#Kit", "1", "1", "Kelder#Zolder", "1", "", "", "", "", "", "", "1", "", "", "1"}) & "|")
                       frm.lstFormulierSchaduw.Items.Add("Nog iets?|V2|1||1|0||0|")
                       Dim loHandle As IntPtr = frm.lstFormulier.Handle
                       frm.lstFormulier.Items(0).Selected = True
                       Dim laGetoond As New List(Of Control), d As FormulierVraag = Nothing
                       Answer(DialogResult.Cancel, "FormulierVraag", Sub(f)
                                                                         d = f
                                                                         laGetoond.AddRange(f.Controls.Cast(Of Control).Where(Function(c) c.Visible))
                                                                     End Sub)
                       Roep(frm, "lstFormulier_MouseClick", frm.lstFormulier, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                       Answer(DialogResult.None)
                       Assert.Subset(laGetoond.ToHashSet(), {d.btnPrev, d.btnNext, d.btnOK, d.btnQuit, d.txtAntwoord, d.lstAntwoorden, d.txtKomtVoorIn, d.pnlAanwezigJaNee, d.pnlBronInspecteerbaar, d.txtToelichting, d.txtOpmerking}.Cast(Of Control).ToHashSet())
                       For Each loA In laGetoond
                           For Each loB In laGetoond
                               If loA IsNot loB Then Assert.False(loA.Bounds.IntersectsWith(loB.Bounds), loA.Name & " " & loA.Bounds.ToString & " covers " & loB.Name & " " & loB.Bounds.ToString)
                           Next
                       Next
                   End Sub)
    End Sub

    ''' <summary>
    ''' A question with an information text and a standard-text extension for its explanation: the
    ''' information button shows the text, and a standard text picked in the large editor becomes the
    ''' explanation in the question's 16 record.
    ''' </summary>
    <Fact>
    Public Sub FormulierVraagShowsItsInformationAndTakesAStandardText()
        MetOpenProject(Sub(frm)
                       File.WriteAllText(gsDirConfigCentraal & "Kelder.TLC", "Zie de kelder.")
                       Dim liData As Integer = gsFormulierData.Length
                       ReDim Preserve gsFormulierData(liData)
                       giNr16Records = 0
                       ReDim gs16Records(0)
                       frm.lstFormulier.Items.Clear()
                       frm.lstFormulierSchaduw.Items.Clear()
                       frm.lstFormulier.Tag = liData
                       frm.lstFormulier.Items.Add(New ListViewItem({"Is er asbest?"}))
                       ' explanation asked (18) with its caption (19), standard texts *.TLC (21) and an information text (22)
                       frm.lstFormulierSchaduw.Items.Add(String.Join("|", {"Is er asbest?", "V1", "1", "", "1", "0", "", "1", "", "", "", "", "", "", "", "", "", "1", "Waarom?", "", "TLC", "Kijk ook onder de vloer."}) & "|")
                       Dim loHandle As IntPtr = frm.lstFormulier.Handle
                       frm.lstFormulier.Items(0).Selected = True
                       Answer(DialogResult.OK, "FormulierVraag", Sub(f)
                                                                     Dim d As FormulierVraag = f
                                                                     d.btnInformatieTonenToelichting.PerformClick()
                                                                     d.btnStandaardTekstenToelichting.PerformClick()
                                                                     d.btnOK.PerformClick()
                                                                 End Sub)
                       Roep(frm, "lstFormulier_MouseClick", frm.lstFormulier, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                       Answer(DialogResult.None)
                       Assert.Equal(1, giNr16Records)
                       Assert.Contains("|Zie de kelder.|", gs16Records(1))
                   End Sub, DialogResult.OK, Sub(f)
                                                 Dim d = TryCast(f, InvoerGroot)
                                                 If d Is Nothing Then Exit Sub
                                                 d.filStandaardTeksten.SelectedIndex = d.filStandaardTeksten.Items.IndexOf("Kelder.TLC")
                                                 Roep(d, "filStandaardTeksten_DoubleClick", d.filStandaardTeksten)
                                                 d.cmdOK.PerformClick()
                                             End Sub)
        Assert.Equal({"Kijk ook onder de vloer."}, Meldingen)
    End Sub

    <Fact>
    Public Sub InvoerGrootEditsTheLongTextWithTheStandardTexts()
        MetOpenProject(Sub(frm)
                       File.WriteAllText(gsDirConfigCentraal & "Sloop.OOP", "Sloop van de woning.")
                       frm.txtOpdrachtomschrijving.Text = "Oude omschrijving"
                       Dim lsGetoond As String = "", laTeksten As String() = Nothing
                       Answer(DialogResult.OK, "InvoerGroot", Sub(f)
                                                                  Dim d As InvoerGroot = f
                                                                  lsGetoond = d.txtGroot.Text
                                                                  laTeksten = d.filStandaardTeksten.Items.Cast(Of String).ToArray()
                                                                  d.txtGroot.Text = " Nieuwe omschrijving "
                                                                  d.cmdOK.PerformClick()
                                                              End Sub)
                       Roep(frm, "StandaardTeksten_Click", frm.btnStandaardTekstenOmschrijvingOpdracht)
                       Assert.Equal("Nieuwe omschrijving", frm.txtOpdrachtomschrijving.Text)
                       ' cancel keeps the text
                       Answer(DialogResult.OK, "InvoerGroot", Sub(f)
                                                                  Dim d As InvoerGroot = f
                                                                  d.txtGroot.Text = "Niet bewaard"
                                                                  d.cmdAnnuleren.PerformClick()
                                                              End Sub)
                       Roep(frm, "StandaardTeksten_Click", frm.btnStandaardTekstenOmschrijvingOpdracht)
                       Answer(DialogResult.None)
                       Assert.Equal("Oude omschrijving", lsGetoond)
                       Assert.Equal({"Sloop.OOP"}, laTeksten)
                       Assert.Equal("Nieuwe omschrijving", frm.txtOpdrachtomschrijving.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub DeskresearchbronnenShowsTheSourceAndSavesTheChange()
        MetOpenProject(Sub(frm)
                       giNrDeskresearchRecords = 1
                       ReDim gsDeskresearchRecords(1)
                       gsDeskresearchRecords(1) = "11|Tekening|01-01-2024|Documenten|tekening.pdf|1||10|01-01-2024||||||||0||"
                       frm.FillBronnenDeskresearch()
                       frm.lstDeskresearchbron.SelectedIndex = 0
                       Dim lsType As String = "", lsDocument As String = "", lbNietGevalideerd As Boolean
                       Answer(DialogResult.OK, "Deskresearchbronnen", Sub(f)
                                                                          Dim d As Deskresearchbronnen = f
                                                                          lsType = d.cmbType.Text
                                                                          lsDocument = d.txtDocument.Text
                                                                          d.txtTitel.Text = "Bouwtekening"
                                                                          d.cmbType.SelectedIndex = d.cmbType.Items.IndexOf("Interview bewoners")
                                                                          d.txtNaamGeinterviewde.Text = "Bewoner"
                                                                          lbNietGevalideerd = d.optGevalideerdNee.Checked
                                                                          d.optGevalideerdJa.Checked = True
                                                                          d.btnOpslaan.PerformClick()
                                                                      End Sub)
                       frm.btnDeskresearchbron_Click(frm.btnDeskresearchbronEdit, EventArgs.Empty)
                       Answer(DialogResult.None)
                       Assert.Equal("Documenten", lsType)
                       Assert.Equal("tekening.pdf", lsDocument)
                       Assert.Equal({"Bouwtekening"}, frm.lstDeskresearchbron.Items.Cast(Of String).ToArray())
                       Dim lsRecord As String = gsDeskresearchRecords(1)
                       Assert.True(lbNietGevalideerd)
                       Assert.Equal({"Interview bewoners", "tekening.pdf", "1", "Bewoner", "1"}, {GetField(lsRecord, 4), GetField(lsRecord, 5), GetField(lsRecord, 8), GetField(lsRecord, 16), GetField(lsRecord, 17)})
                   End Sub)
    End Sub
End Class
