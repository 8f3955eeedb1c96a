' Lets the user answer one question of a form report. Clicking a row of lstFormulier opens a
' FormulierVraag dialog that is built and laid out from the row's record in lstFormulierSchaduw.
' The dialog is prefilled from a matching stored answer in gs16Records, or else from the record's
' default answers, and is then shown modally. On OK, Next or Previous the answer is written back
' as one '|'-separated "16|" record in gs16Records, and the clicked row's report columns are
' rewritten according to the layout settings in gsFormulierData. lstFormulier.Tag selects the
' gsFormulierData entry, and Next and Previous move the selection one row and run the same handler
' again.
Imports RALVORIA_General.Algemeen_modules
Imports System.Math
Imports System.IO
Imports SolneDor.Opstarten


Partial Public Class Rapportage

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Reads the selected row's question record, whose fields GetField takes by 1-based position: 1
    ''' title, 2 question key, 3 question type, 4 answer options, 5 extra-investigation switch, 6
    ''' and 7 the occurs-in switch and options, 8 the present switch, 12 default answers, 14 long
    ''' question text, 15 and 16 remark switch and label, 17 selection mode, 18 and 19 explanation
    ''' switch and label, 20 and 21 standard-text extensions for remark and explanation, 22 and 23
    ''' information texts for explanation and remark. Nothing happens when no row is selected.
    ''' </summary>
    Private Sub lstFormulier_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstFormulier.MouseClick
        Dim sNr11ID, sRecord, sRecord16, sFriendlyName As String
        Dim sAntwoorden, sToelichtingVraag, sToelichtingOpmerking, sVoorkomenIn As String
        Dim sNaderOnderzoek, sSuggestieOpmerking As String

        Dim sField, sAantwoord As String
        Dim lCount, lTeller, lIndex, lSelIndex, lDataIndex As Integer
        Dim sNextOrPrev As String = ""
        Dim iItem As Integer
        Dim vrVraag As FormulierVraag
        ' Running Top coordinate for the dialog layout: each visible section is placed at its
        ' current value and then pushes it down, and the final value decides where the buttons go
        ' and how tall the dialog becomes.
        Dim lKwartierMaat As Integer

        If lstFormulier.SelectedIndices.Count > 0 Then
            iItem = lstFormulier.SelectedIndices.Item(0)
            ' The shadow list holds the full record for each visible row at the same index, so
            ' both lists must keep the same order; only the first selected index is used.
            sRecord = lstFormulierSchaduw.Items.Item(iItem)
            vrVraag = New FormulierVraag
            With vrVraag
                .lblVraag.Text = TEKST(2231)
                .btnOK.Text = TEKST(6)
                .btnQuit.Text = TEKST(7)
                .lblAntwoord.Text = TEKST(2232)
                .lblAanvullendOnderzoek.Text = TEKST(2233)
                .lblAanwezigJaNee.Text = TEKST(2240)
                .lblKomtVoorIn.Text = TEKST(2241)

                ' The window caption always shows field 1, while the question label shows field 14
                ' instead when that field is filled.
                .Text = GetField(sRecord, 1)
                .lblVraagTekst.Text = GetField(sRecord, 1)
                If Not GetField(sRecord, 14) = "" Then .lblVraagTekst.Text = GetField(sRecord, 14)

                .btnNext.Text = TEKST(2238)
                .btnPrev.Text = TEKST(2239)

                .btnNext.Enabled = True
                .btnPrev.Enabled = True

                ' On the last row the Next button takes the OK caption; on the first row Previous
                ' is disabled.
                If iItem >= lstFormulier.Items.Count - 1 Then .btnNext.Text = .btnOK.Text
                If iItem = 0 Then .btnPrev.Enabled = False

                'nodig om te kijken of er afwijkende labels zijn ingevuld
                lDataIndex = lstFormulier.Tag
                ' lstFormulier.Tag holds the index into gsFormulierData for the open form; any
                ' label text filled there replaces the TEKST default, and empty ones leave the
                ' default in place.
                If Not gsFormulierData(lDataIndex).LabelVraag = "" Then .lblVraag.Text = gsFormulierData(lDataIndex).LabelVraag
                If Not gsFormulierData(lDataIndex).lblAanwezig = "" Then .lblAanwezigJaNee.Text = gsFormulierData(lDataIndex).lblAanwezig
                If Not gsFormulierData(lDataIndex).lblVoorkomenIn = "" Then .lblKomtVoorIn.Text = gsFormulierData(lDataIndex).lblVoorkomenIn
                If Not gsFormulierData(lDataIndex).lblAntwoord = "" Then .lblAntwoord.Text = gsFormulierData(lDataIndex).lblAntwoord
                If Not gsFormulierData(lDataIndex).lblAanvullendOnderzoek = "" Then .lblAanvullendOnderzoek.Text = gsFormulierData(lDataIndex).lblAanvullendOnderzoek

                ' Start position below the question text. Worked layout with every section shown
                ' and short texts: present at 60 then 95; occurs-in box at 93/95 then 145, its
                ' list at 145 then 235, gap to 250; answer box at 248/250 then 300, list at 300
                ' then 390, gap to 405; extra investigation at 405 then 440; explanation to 517;
                ' remark to 594; buttons at 614.
                lKwartierMaat = 60

                .lblVraagTekst.Height = 46
                If Not GetField(sRecord, 14) = "" Then
                    ' The hidden measuring label on the main menu gets the same font and text and
                    ' autosizes with a 477-pixel width cap, so its Height is the wrapped height
                    ' the question text needs; only when that exceeds the default 46 does the
                    ' label grow and the layout continue 7 pixels below it.
                    frmHoofdmenu.lblTestSize.Font = .lblVraagTekst.Font
                    frmHoofdmenu.lblTestSize.Text = GetField(sRecord, 14)
                    frmHoofdmenu.lblTestSize.AutoSize = True
                    frmHoofdmenu.lblTestSize.MaximumSize = New Size(477, 0)

                    frmHoofdmenu.lblTestSize.Width = .lblVraagTekst.Width
                    If frmHoofdmenu.lblTestSize.Height > .lblVraagTekst.Height Then
                        lKwartierMaat = .lblVraagTekst.Top + frmHoofdmenu.lblTestSize.Height + 7
                        .lblVraagTekst.Height = frmHoofdmenu.lblTestSize.Height
                    End If
                End If

                ' Present defaults to No, or to Not applicable when field 8 is "2"; a stored
                ' answer loaded further down overrides this.
                .optAanwezigNee.Checked = True
                If GetField(sRecord, 8) = "2" Then .optAanwezigNVT.Checked = True

                ' The present row is shown only for field 8 values "1" and "2", with the panel 2
                ' pixels above its label, and takes 35 pixels.
                If GetField(sRecord, 8) = "1" Or GetField(sRecord, 8) = "2" Then
                    .lblAanwezigJaNee.Visible = True
                    .pnlAanwezigJaNee.Visible = True
                    .lblAanwezigJaNee.Top = lKwartierMaat
                    .pnlAanwezigJaNee.Top = lKwartierMaat - 2
                    lKwartierMaat = lKwartierMaat + 35
                Else
                    .lblAanwezigJaNee.Visible = False
                    .pnlAanwezigJaNee.Visible = False
                End If

                .txtKomtVoorIn.Text = ""
                .lstKomtVoorIn.Items.Clear()
                ' Field 6 "1" shows the occurs-in text box in a 50-pixel slot; the list under it
                ' appears only when field 7 holds options.
                If GetField(sRecord, 6) = "1" Then
                    .txtKomtVoorIn.Visible = True
                    .lblKomtVoorIn.Visible = True
                    .txtKomtVoorIn.Top = lKwartierMaat - 2
                    .lblKomtVoorIn.Top = lKwartierMaat
                    lKwartierMaat = lKwartierMaat + 50
                    .lstKomtVoorIn.Visible = False

                    'lijst met opties voor voorkomen in
                    If Not GetField(sRecord, 7) = "" Then
                        ' Options are '#'-separated; turning '#' into '|' lets GetField fetch them
                        ' by position. The loop stops at the first empty field, so
                        ' "Keuken#Badkamer" yields two items and an empty entry in the middle
                        ' drops every option after it.
                        sField = GetField(sRecord, 7).Replace("#", "|")
                        lTeller = 0
                        Do
                            lTeller = lTeller + 1
                            sAantwoord = GetField(sField, lTeller)

                            If sAantwoord = "" Then
                                Exit Do
                            End If

                            .lstKomtVoorIn.Items.Add(sAantwoord)

                        Loop
                        ' The option list takes 90 pixels; the 15-pixel gap below is added whether
                        ' or not a list is shown.
                        .lstKomtVoorIn.Top = lKwartierMaat
                        .lstKomtVoorIn.Visible = True
                        lKwartierMaat = lKwartierMaat + 90
                    End If
                    lKwartierMaat = lKwartierMaat + 15
                Else
                    .txtKomtVoorIn.Visible = False
                    .lstKomtVoorIn.Visible = False
                    .lblKomtVoorIn.Visible = False

                End If


                'lijst met opties voor antwoorden
                .txtAntwoord.Text = ""
                .lstAntwoorden.Items.Clear()
                ' Answers allow picking several items unless field 17 is "0"; the answer box and
                ' label always occupy a 50-pixel slot.
                .lstAntwoorden.SelectionMode = SelectionMode.MultiSimple
                .txtAntwoord.Top = lKwartierMaat - 2
                .lblAntwoord.Top = lKwartierMaat
                lKwartierMaat = lKwartierMaat + 50
                ' Only types "2" and "3" get a pick list, filled from field 4 the same way as the
                ' occurs-in options; every other type is free text only and its list is hidden.
                If GetField(sRecord, 3) = "2" _
                    OrElse GetField(sRecord, 3) = "3" Then
                    sField = GetField(sRecord, 4).Replace("#", "|")

                    lTeller = 0
                    Do
                        lTeller = lTeller + 1
                        sAantwoord = GetField(sField, lTeller)

                        If sAantwoord = "" Then
                            Exit Do
                        End If

                        .lstAntwoorden.Items.Add(sAantwoord)

                    Loop


                    'Toegevoegd 03-12-2018 Deadline dispuut
                    'Als type vraag = 3 dan de lijst bovenin schuiven!
                    'Verder type antwoord aanpassen
                    If GetField(sRecord, 3) = "3" Then
                        ' Type "3" has no free text: the text box is hidden and the list moves up
                        ' into its slot, so with the label at 250 the list sits at 250 instead of
                        ' 300.
                        lKwartierMaat = .lblAntwoord.Top
                        .txtAntwoord.Visible = False
                    End If

                    If GetField(sRecord, 17) = "0" Then
                        .lstAntwoorden.SelectionMode = SelectionMode.One
                    End If


                    .lstAntwoorden.Top = lKwartierMaat

                    lKwartierMaat = lKwartierMaat + 90

                Else
                    .lstAntwoorden.Visible = False
                End If
                lKwartierMaat = lKwartierMaat + 15

                .optAanvullendOnderzoekNee.Checked = True
                ' Field 5 "0" hides the extra-investigation choice; otherwise it takes 35 pixels
                ' and defaults to No.
                If GetField(sRecord, 5) = "0" Then
                    .lblAanvullendOnderzoek.Visible = False
                    .pnlBronInspecteerbaar.Visible = False
                Else
                    .lblAanvullendOnderzoek.Visible = True
                    .pnlBronInspecteerbaar.Visible = True
                    .lblAanvullendOnderzoek.Top = lKwartierMaat
                    .pnlBronInspecteerbaar.Top = lKwartierMaat
                    lKwartierMaat = lKwartierMaat + 35
                End If

                'toelichting vraag?
                .lblToelichting.Visible = False
                .txtToelichting.Visible = False
                .btnStandaardTekstenToelichting.Visible = False
                .lblToelichtingExtensieStandaardteksten.Text = ""
                .btnInformatieTonenToelichting.Visible = False
                .lblToelichtingInformatie.Text = ""
                ' The explanation block appears only for field 18 "1", with a 59-pixel label and a
                ' 70-pixel text box by default. Its information button, standard-text button and
                ' measured height are set up only when field 19 gives an alternative label;
                ' without it the block takes a fixed 77 pixels.
                If GetField(sRecord, 18) = "1" Then
                    .lblToelichting.Top = lKwartierMaat
                    .txtToelichting.Top = lKwartierMaat - 2
                    .btnStandaardTekstenToelichting.Top = lKwartierMaat
                    .btnInformatieTonenToelichting.Top = lKwartierMaat
                    .lblToelichting.Height = 59
                    .txtToelichting.Height = 70

                    .lblToelichting.Text = TEKST(4074)
                    If Not GetField(sRecord, 19) = "" Then
                        'alternatieve toelichting tekst indien beschikbaar
                        .lblToelichting.Text = GetField(sRecord, 19)

                        'standaardtekst?
                        .txtToelichting.Width = 477
                        If Not GetField(sRecord, 22) = "" Then
                            ' The information button sits 1 pixel right of the narrowed text box,
                            ' which gives up the button's width plus 1; a 25-pixel button, for
                            ' example, leaves 451 of 477.
                            .txtToelichting.Width = .txtToelichting.Width - .btnInformatieTonenToelichting.Width - 1
                            .btnInformatieTonenToelichting.Left = .txtToelichting.Left + .txtToelichting.Width + 1
                            .lblToelichtingInformatie.Text = GetField(sRecord, 22)
                            .btnInformatieTonenToelichting.Visible = True
                        End If

                        If Not GetField(sRecord, 21) = "" Then
                            sField = GetField(sRecord, 21)
                            ' Field 21 is a file extension turned into a search pattern, so "txt"
                            ' and "*.txt" both become "*.txt"; the button is shown only if at
                            ' least one matching file exists in gsDirConfigCentraal, and the
                            ' pattern is kept in a label's Text.
                            If Not sField.StartsWith("*.") Then sField = "*." & sField
                            Dim arrStandaardteksten() As String = Directory.GetFiles(gsDirConfigCentraal, sField)
                            If Not IsNothing(arrStandaardteksten) Then
                                If arrStandaardteksten.Length > 0 Then
                                    'standaardtekst aanwezig, dan desbetreffende knop tonen
                                    .txtToelichting.Width = .txtToelichting.Width - .btnStandaardTekstenToelichting.Width - 5
                                    If Not .lblToelichtingInformatie.Text = "" Then
                                        .btnInformatieTonenToelichting.Left = .txtToelichting.Left + .txtToelichting.Width + 1
                                        .btnStandaardTekstenToelichting.Left = .btnInformatieTonenToelichting.Left + .btnInformatieTonenToelichting.Width + 5
                                    Else
                                        .btnStandaardTekstenToelichting.Left = .txtToelichting.Left + .txtToelichting.Width + 5
                                    End If
                                    .btnStandaardTekstenToelichting.Visible = True
                                    .lblToelichtingExtensieStandaardteksten.Text = sField
                                End If
                            End If
                        End If

                        'toelichting control resizen
                        frmHoofdmenu.lblTestSize.Font = .lblToelichting.Font
                        ' Measured like the question text, but capped at the label's own width; a
                        ' taller result grows both label and text box and puts the next section 7
                        ' pixels under the label, otherwise the fixed 77-pixel step applies.
                        frmHoofdmenu.lblTestSize.Text = GetField(sRecord, 19)
                        frmHoofdmenu.lblTestSize.AutoSize = True
                        frmHoofdmenu.lblTestSize.MaximumSize = New Size(.lblToelichting.Width, 0)
                        If frmHoofdmenu.lblTestSize.Height > 59 Then
                            .lblToelichting.Height = frmHoofdmenu.lblTestSize.Height
                            .txtToelichting.Height = frmHoofdmenu.lblTestSize.Height
                            lKwartierMaat = .lblToelichting.Top + frmHoofdmenu.lblTestSize.Height + 7
                        Else
                            lKwartierMaat = lKwartierMaat + 77
                        End If
                    Else
                        lKwartierMaat = lKwartierMaat + 77
                    End If

                    .lblToelichting.Visible = True
                    .txtToelichting.Visible = True
                End If

                'opmerking vraag?
                .lblOpmerking.Visible = False
                .txtOpmerking.Visible = False
                .btnStandaardTekstenOpmerking.Visible = False
                .lblOpmerkingExtensieStandaardteksten.Text = ""
                .btnInformatieTonenOpmerking.Visible = False
                .lblOpmerkingInformatie.Text = ""
                ' The remark block mirrors the explanation block, using fields 15, 16, 23 and 20
                ' in place of 18, 19, 22 and 21, and TEKST(4073) as its default label.
                If GetField(sRecord, 15) = "1" Then
                    .lblOpmerking.Top = lKwartierMaat
                    .txtOpmerking.Top = lKwartierMaat - 2
                    .btnStandaardTekstenOpmerking.Top = lKwartierMaat
                    .btnInformatieTonenOpmerking.Top = lKwartierMaat
                    .lblOpmerking.Height = 59
                    .txtOpmerking.Height = 70

                    .lblOpmerking.Text = TEKST(4073)
                    If Not GetField(sRecord, 16) = "" Then
                        'alternatieve opmerking tekst indien beschikbaar
                        .lblOpmerking.Text = GetField(sRecord, 16)

                        'standaardtekst?
                        .txtOpmerking.Width = 477
                        If Not GetField(sRecord, 23) = "" Then
                            .txtOpmerking.Width = .txtOpmerking.Width - .btnInformatieTonenOpmerking.Width - 1
                            .btnInformatieTonenOpmerking.Left = .txtOpmerking.Left + .txtOpmerking.Width + 1
                            .lblOpmerkingInformatie.Text = GetField(sRecord, 23)
                            .btnInformatieTonenOpmerking.Visible = True
                        End If

                        If Not GetField(sRecord, 20) = "" Then
                            sField = GetField(sRecord, 20)
                            If Not sField.StartsWith("*.") Then sField = "*." & sField
                            Dim arrStandaardteksten() As String = Directory.GetFiles(gsDirConfigCentraal, sField)
                            If Not IsNothing(arrStandaardteksten) Then
                                If arrStandaardteksten.Length > 0 Then
                                    'standaardtekst aanwezig, dan desbetreffende knop tonen
                                    .txtOpmerking.Width = .txtOpmerking.Width - .btnStandaardTekstenOpmerking.Width - 5
                                    If Not .lblOpmerkingInformatie.Text = "" Then
                                        .btnInformatieTonenOpmerking.Left = .txtOpmerking.Left + .txtOpmerking.Width + 1
                                        .btnStandaardTekstenOpmerking.Left = .btnInformatieTonenOpmerking.Left + .btnInformatieTonenOpmerking.Width + 5
                                    Else
                                        .btnStandaardTekstenOpmerking.Left = .txtOpmerking.Left + .txtOpmerking.Width + 5
                                    End If
                                    .btnStandaardTekstenOpmerking.Visible = True
                                    .lblOpmerkingExtensieStandaardteksten.Text = sField

                                End If
                            End If
                        End If

                        'opmerking control resizen
                        frmHoofdmenu.lblTestSize.Font = .lblOpmerking.Font
                        frmHoofdmenu.lblTestSize.Text = GetField(sRecord, 16)
                        frmHoofdmenu.lblTestSize.AutoSize = True
                        frmHoofdmenu.lblTestSize.MaximumSize = New Size(.lblOpmerking.Width, 0)
                        If frmHoofdmenu.lblTestSize.Height > 59 Then
                            .lblOpmerking.Height = frmHoofdmenu.lblTestSize.Height
                            .txtOpmerking.Height = frmHoofdmenu.lblTestSize.Height
                            lKwartierMaat = .lblOpmerking.Top + frmHoofdmenu.lblTestSize.Height + 7
                        Else
                            lKwartierMaat = lKwartierMaat + 77
                        End If
                    Else
                        lKwartierMaat = lKwartierMaat + 77
                    End If

                    .lblOpmerking.Visible = True
                    .txtOpmerking.Visible = True
                End If

                ' 20-pixel gap before the button row; the dialog height then adds the button
                ' height and 40 more pixels.
                lKwartierMaat = lKwartierMaat + 20

                .btnOK.Top = lKwartierMaat
                .btnQuit.Top = lKwartierMaat
                .btnPrev.Top = lKwartierMaat
                .btnNext.Top = lKwartierMaat

                .Height = lKwartierMaat + .btnNext.Height + 40

                'eventuele bestaande gegevens overnemen
                If giNr16Records > 0 Then
                    For lIndex = 1 To giNr16Records
                        If gs16Records(lIndex).StartsWith("16|" & GetField(sRecord, 2) & "|") Then
                            sAntwoorden = GetField(gs16Records(lIndex), 3)
                            sVoorkomenIn = ""
                            ' For list types the answer field is free text followed by "@item" for
                            ' each selected entry. The text before the first "@" goes to the text
                            ' box and the rest becomes a '|' list, so "ja@Hout@Steen" gives text
                            ' "ja" and items "Hout|Steen|". For type "3" without "@", the whole
                            ' value is used as the item list.
                            If GetField(sRecord, 3) = "3" Then
                                If sAntwoorden.IndexOf("@") > -1 Then
                                    sVoorkomenIn = sAntwoorden.Substring(sAntwoorden.IndexOf("@") + 1).Replace("@", "|") & "|"
                                    sAntwoorden = sAntwoorden.Substring(0, sAntwoorden.IndexOf("@"))
                                Else
                                    sVoorkomenIn = sAntwoorden
                                    sAntwoorden = ""
                                End If
                            ElseIf GetField(sRecord, 3) = "2" Then
                                If sAntwoorden.IndexOf("@") > -1 Then
                                    sVoorkomenIn = sAntwoorden.Substring(sAntwoorden.IndexOf("@") + 1).Replace("@", "|") & "|"
                                    sAntwoorden = sAntwoorden.Substring(0, sAntwoorden.IndexOf("@"))
                                End If
                            End If
                            ' "##" is how line breaks are stored; here they are turned back into
                            ' real line breaks, reversing the save below.
                            .txtAntwoord.Text = sAntwoorden.Replace("##", vbNewLine)
                            If Not sVoorkomenIn = "" Then
                                lCount = 0
                                Do
                                    lCount = lCount + 1
                                    sAantwoord = GetField(sVoorkomenIn, lCount)

                                    If sAantwoord = "" Then
                                        Exit Do
                                    End If


                                    ' Each stored item is matched case-insensitively against every
                                    ' list entry, and all equal entries are selected; an item
                                    ' missing from the list is appended to the answer text after
                                    ' ", ", so it still shows.
                                    Dim bGevonden As Boolean = False
                                    If .lstAntwoorden.Items.Count > 0 Then
                                        Dim iMax As Integer = .lstAntwoorden.Items.Count
                                        For lSelIndex = 1 To iMax
                                            If .lstAntwoorden.Items.Item(lSelIndex - 1).ToString.ToUpper = sAantwoord.ToString.ToUpper Then
                                                .lstAntwoorden.SelectedIndices.Add(lSelIndex - 1)
                                                bGevonden = True
                                            End If
                                        Next
                                    End If

                                    'als het antwoord niet uit de lijst gehaald kon worden 
                                    'dan is het vrij ingevulde tekst en moet zo worden weergegeven in het tekstvak
                                    If bGevonden = False Then
                                        If Not .txtAntwoord.Text = "" Then .txtAntwoord.Text = .txtAntwoord.Text & ", "
                                        .txtAntwoord.Text = .txtAntwoord.Text & sAantwoord
                                    End If

                                Loop
                            End If

                            ' Field 4 holds the extra-investigation choice: "1" means Yes,
                            ' anything else No.
                            sNaderOnderzoek = GetField(gs16Records(lIndex), 4)
                            If sNaderOnderzoek = "1" Then
                                .optAanvullendOnderzoekJa.Checked = True
                            Else
                                .optAanvullendOnderzoekNee.Checked = True
                            End If

                            'Antwoord toevoegen voor de veldmaat 3600
                            sVoorkomenIn = GetField(gs16Records(lIndex), 8)
                            ' Field 8 holds the occurs-in text and its "@"-marked selections,
                            ' split like the answer; here the text before the first "@" always
                            ' goes to the text box, whatever the type.
                            sField = ""
                            If sVoorkomenIn.IndexOf("@") > -1 Then
                                sField = sVoorkomenIn.Substring(sVoorkomenIn.IndexOf("@") + 1).Replace("@", "|") & "|"
                                sVoorkomenIn = sVoorkomenIn.Substring(0, sVoorkomenIn.IndexOf("@"))
                            End If
                            .txtKomtVoorIn.Text = sVoorkomenIn.Replace("##", vbNewLine)
                            If Not sField = "" Then
                                'mogelijke selecties
                                lCount = 0
                                Do
                                    lCount = lCount + 1
                                    sAantwoord = GetField(sField, lCount)

                                    If sAantwoord = "" Then
                                        Exit Do
                                    End If

                                    ' Same case-insensitive matching as for the answer list;
                                    ' unmatched entries are appended to the occurs-in text after
                                    ' ", ".
                                    Dim bGevonden As Boolean = False
                                    If .lstKomtVoorIn.Items.Count > 0 Then
                                        Dim iMax As Integer = .lstKomtVoorIn.Items.Count
                                        For lSelIndex = 1 To iMax
                                            If .lstKomtVoorIn.Items.Item(lSelIndex - 1).ToString.ToUpper = sAantwoord.ToString.ToUpper Then
                                                .lstKomtVoorIn.SelectedIndices.Add(lSelIndex - 1)
                                                bGevonden = True
                                            End If
                                        Next
                                    End If

                                    'als het antwoord niet uit de lijst gehaald kon worden 
                                    'dan is het vrij ingevulde tekst en moet zo worden weergegeven in het tekstvak
                                    If bGevonden = False Then
                                        If Not .txtKomtVoorIn.Text = "" Then .txtKomtVoorIn.Text = .txtKomtVoorIn.Text & ", "
                                        .txtKomtVoorIn.Text = .txtKomtVoorIn.Text & sAantwoord
                                    End If

                                Loop
                            End If
                            ' Field 7 holds present as "1" Yes, "2" Not applicable, anything else
                            ' No.
                            sNaderOnderzoek = GetField(gs16Records(lIndex), 7)
                            If sNaderOnderzoek = "1" Then
                                .optAanwezigJa.Checked = True
                            ElseIf sNaderOnderzoek = "2" Then
                                .optAanwezigNVT.Checked = True
                            Else
                                .optAanwezigNee.Checked = True
                            End If

                            ' Fields 9 and 10 hold the explanation and remark texts.
                            sToelichtingVraag = GetField(gs16Records(lIndex), 9)
                            .txtToelichting.Text = sToelichtingVraag.Replace("##", vbNewLine)

                            sToelichtingOpmerking = GetField(gs16Records(lIndex), 10)
                            .txtOpmerking.Text = sToelichtingOpmerking.Replace("##", vbNewLine)

                        End If
                    Next
                End If

                ' Defaults apply only when nothing was loaded: for list types both the trimmed
                ' answer text and the list selection must be empty, for other types only the text.
                ' An error while checking is swallowed and leaves bDefault False.
                Dim bDefault As Boolean = False
                Try
                    If GetField(sRecord, 3) = "2" _
                   OrElse GetField(sRecord, 3) = "3" Then
                        If .txtAntwoord.Text.Trim = "" And .lstAntwoorden.SelectedIndex = -1 Then bDefault = True
                    Else
                        If .txtAntwoord.Text.Trim = "" Then bDefault = True

                    End If
                Catch ex As Exception

                End Try
                If bDefault = True Then
                    If GetField(sRecord, 3) = "2" _
                   OrElse GetField(sRecord, 3) = "3" Then

                        'ondeelbare secties moeten uitgesplitst worden!
                        'In formulieren staat maar 1 set antwoorden
                        sAntwoorden = GetField(sRecord, 12)
                        'multiset, dan filteren op multi
                        If sAntwoorden.IndexOf("#") > -1 Then
                            'in drafts meerdere sets toestaan, dan de index 
                            'van de combobox gebruiken
                            If gsFormulierData(lDataIndex).NrDefaultSets > 0 Then
                                'script versie 
                                Dim iSet As Integer = 1 'default set altijd een default index bij selecteren
                                ' If reading the combobox fails, set 1 stays in effect.
                                Try
                                    iSet = cmbBeantwoordAlleVragenMetDefaultAntwoordSets.SelectedIndex + 1 'de eerste index in de combobox is een lege
                                Catch ex As Exception

                                End Try
                                ' Field 12 may hold several '#'-separated default sets. When the
                                ' form defines sets, the set chosen in the combobox is taken by
                                ' position, with combobox index 0 mapping to set 1, so "A#B#C"
                                ' with index 1 selected gives "B". An empty result falls back to
                                ' the first set.
                                sField = gsRALVORIAGeneral.GetField(sAntwoorden.Replace("#", "|"), iSet)
                                If sField = "" Then sField = sAntwoorden.Substring(0, sAntwoorden.IndexOf("#")) 'first set is always default!!
                                sAntwoorden = sField
                            Else
                                ' Without form-defined sets, the first set, before the first "#",
                                ' is used.
                                sAntwoorden = sAntwoorden.Substring(0, sAntwoorden.IndexOf("#"))
                            End If
                        End If
                        ' A default equal to a list entry, ignoring case, selects only the first
                        ' such entry; otherwise it becomes the answer text.
                        If Not sAntwoorden = "" Then
                            'kijken of de tekst in het lijstvak staat
                            Dim bGevonden As Boolean = False
                            If .lstAntwoorden.Items.Count > 0 Then
                                Dim iMax As Integer = .lstAntwoorden.Items.Count
                                For lSelIndex = 1 To iMax
                                    If .lstAntwoorden.Items.Item(lSelIndex - 1).ToString.ToUpper = sAntwoorden.ToString.ToUpper Then
                                        .lstAntwoorden.SelectedIndices.Add(lSelIndex - 1)
                                        bGevonden = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'als niet gevonden dan default antwoord geven
                            If bGevonden = False Then .txtAntwoord.Text = sAntwoorden
                        End If
                    Else
                        ' Free-text types choose the default set the same way and put it straight
                        ' into the text box.
                        sAntwoorden = GetField(sRecord, 12)
                        If sAntwoorden.IndexOf("#") > -1 Then
                            'in drafts meerdere sets toestaan, dan de index 
                            'van de combobox gebruiken
                            If gsFormulierData(lDataIndex).NrDefaultSets > 0 Then
                                'script versie 
                                Dim iSet As Integer = 1 'default set altijd een default index bij selecteren
                                Try
                                    iSet = cmbBeantwoordAlleVragenMetDefaultAntwoordSets.SelectedIndex + 1 'de eerste index in de combobox is een lege
                                Catch ex As Exception

                                End Try
                                sField = gsRALVORIAGeneral.GetField(sAntwoorden.Replace("#", "|"), iSet)
                                If sField = "" Then sField = sAntwoorden.Substring(0, sAntwoorden.IndexOf("#")) 'first set is always default!!
                                sAntwoorden = sField
                            Else
                                sAntwoorden = sAntwoorden.Substring(0, sAntwoorden.IndexOf("#"))
                            End If
                        End If
                        If Not sAntwoorden = "" Then .txtAntwoord.Text = sAntwoorden

                    End If
                End If
                .txtAntwoord.Focus()


                'antwoord, naderonderzoek, locatie toevoegen aan string; juiste regel overschrijven
                Dim sTypeVraag As String = GetField(sRecord, 3)
                ' The dialog receives the question type before it is shown.
                .TypeVraag = sTypeVraag

                ' OK, Yes and No all store the answer, and Yes and No also request moving to the
                ' next or previous row; any other result stores nothing.
                Dim result As DialogResult = .ShowDialog()
                If result = Windows.Forms.DialogResult.OK Or result = Windows.Forms.DialogResult.Yes Or result = Windows.Forms.DialogResult.No Then
                    lIndex = -1
                    If giNr16Records > 0 Then
                        For lTeller = 1 To giNr16Records
                            ' Looks up the stored record by key, trimmed and ignoring case, and
                            ' takes the first match. When none exists the array grows by one and
                            ' the new last slot is used, leaving index 0 unused.
                            If Trim(GetField(gs16Records(lTeller), 2).ToUpper) = Trim(GetField(sRecord, 2).ToUpper) Then
                                lIndex = lTeller
                                Exit For
                            End If
                        Next
                    End If
                    If lIndex = -1 Then
                        giNr16Records = giNr16Records + 1
                        ReDim Preserve gs16Records(giNr16Records)
                        lIndex = giNr16Records
                    End If

                    ' The record is rebuilt from scratch in the field order the prefill above
                    ' reads, with every line break stored as "##".
                    gs16Records(lIndex) = "16|" & GetField(sRecord, 2) & "|"
                    ' Type "3" stores only the "@item" selections, type "2" the text followed by
                    ' them, other types the text alone; selections are appended in the list's
                    ' selection order.
                    If sTypeVraag = "2" OrElse sTypeVraag = "3" Then
                        If sTypeVraag <> "3" Then
                            gs16Records(lIndex) = gs16Records(lIndex) & .txtAntwoord.Text.Replace(vbNewLine, "##")
                        End If
                        If .lstAntwoorden.SelectedItems.Count > 0 Then
                            Dim iMax As Integer = .lstAntwoorden.SelectedItems.Count
                            For lSelIndex = 1 To iMax
                                gs16Records(lIndex) = gs16Records(lIndex) & "@" & .lstAntwoorden.SelectedItems.Item(lSelIndex - 1).ToString
                            Next
                        End If
                        gs16Records(lIndex) = gs16Records(lIndex) & "|"
                    Else
                        gs16Records(lIndex) = gs16Records(lIndex) & .txtAntwoord.Text.Replace(vbNewLine, "##") & "|"
                    End If

                    If .optAanvullendOnderzoekJa.Checked = True Then
                        gs16Records(lIndex) = gs16Records(lIndex) & "1|"
                    Else
                        gs16Records(lIndex) = gs16Records(lIndex) & "0|"
                    End If
                    gs16Records(lIndex) = gs16Records(lIndex) & sTypeVraag & "|"

                    gs16Records(lIndex) = gs16Records(lIndex) & GetField(sRecord, 1) & "|"

                    If .optAanwezigJa.Checked = True Then
                        gs16Records(lIndex) = gs16Records(lIndex) & "1|"
                    ElseIf .optAanwezigNVT.Checked = True Then
                        gs16Records(lIndex) = gs16Records(lIndex) & "2|"
                    Else
                        gs16Records(lIndex) = gs16Records(lIndex) & "0|"
                    End If

                    ' Occurs-in selections are stored only when the question defines options in
                    ' field 7; otherwise only the text is kept.
                    If Not GetField(sRecord, 7) = "" Then
                        gs16Records(lIndex) = gs16Records(lIndex) & .txtKomtVoorIn.Text.Replace(vbNewLine, "##")
                        If .lstKomtVoorIn.SelectedItems.Count > 0 Then
                            Dim iMax As Integer = .lstKomtVoorIn.SelectedItems.Count
                            For lSelIndex = 1 To iMax
                                gs16Records(lIndex) = gs16Records(lIndex) & "@" & .lstKomtVoorIn.SelectedItems.Item(lSelIndex - 1).ToString
                            Next

                        End If
                        gs16Records(lIndex) = gs16Records(lIndex) & "|"
                    Else
                        gs16Records(lIndex) = gs16Records(lIndex) & .txtKomtVoorIn.Text.Replace(vbNewLine, "##") & "|"
                    End If


                    gs16Records(lIndex) = gs16Records(lIndex) & .txtToelichting.Text.Replace(vbNewLine, "##") & "|"
                    gs16Records(lIndex) = gs16Records(lIndex) & .txtOpmerking.Text.Replace(vbNewLine, "##") & "|"

                    'kolommen op de rapportage opmaken
                    lDataIndex = lstFormulier.Tag
                    ' Report columns are filled in a fixed order (question, present, location,
                    ' answer, extra investigation), each only when enabled in gsFormulierData.
                    ' iIndex advances only for enabled ones, so they occupy consecutive sub-items
                    ' from 0; with only present and answer enabled, present goes to SubItems(0)
                    ' and answer to SubItems(1).
                    Dim iIndex As Integer = -1
                    If gsFormulierData(lDataIndex).OpmaakVraag > 0 Then
                        iIndex = iIndex + 1
                        lstFormulier.Items(iItem).SubItems(iIndex).Text = GetField(sRecord, 1)
                    End If
                    If gsFormulierData(lDataIndex).OpmaakAanwezig > 0 Then
                        sField = ""
                        ' Present shows blank only when field 8 is "0"; otherwise it is "Ja",
                        ' "N.v.t." or "Nee".
                        If Not GetField(sRecord, 8) = "0" Then
                            If .optAanwezigJa.Checked Then
                                sField = "Ja"
                            ElseIf .optAanwezigNVT.Checked Then
                                sField = "N.v.t."
                            Else
                                sField = "Nee"
                            End If
                        End If
                        iIndex = iIndex + 1
                        lstFormulier.Items(iItem).SubItems(iIndex).Text = sField
                    End If
                    If gsFormulierData(lDataIndex).OpmaakLocatie > 0 Then
                        sField = ""
                        ' Location shows the occurs-in text with line breaks flattened to spaces,
                        ' followed by the selected options joined with ", ", the latter only when
                        ' field 7 defines options.
                        sField = .txtKomtVoorIn.Text.Replace(vbNewLine, " ")

                        If Not GetField(sRecord, 7) = "" Then
                            If .lstKomtVoorIn.SelectedIndices.Count > 0 Then
                                Dim iMax As Integer = .lstKomtVoorIn.SelectedIndices.Count
                                For lSelIndex = 1 To iMax

                                    If Not sField = "" Then sField = sField & ", "
                                    sField = sField & .lstKomtVoorIn.Items(.lstKomtVoorIn.SelectedIndices.Item(lSelIndex - 1))

                                Next
                            End If
                        End If
                        iIndex = iIndex + 1
                        lstFormulier.Items(iItem).SubItems(iIndex).Text = sField
                    End If
                    If gsFormulierData(lDataIndex).OpmaakAntwoord > 0 Then
                        sField = ""
                        ' The answer column combines the flattened text and the selected list
                        ' entries the same way.
                        sField = .txtAntwoord.Text.Replace(vbNewLine, " ")
                        If .lstAntwoorden.SelectedIndices.Count > 0 Then
                            Dim iMax As Integer = .lstAntwoorden.SelectedIndices.Count
                            For lSelIndex = 1 To iMax
                                If Not sField = "" Then sField = sField & ", "
                                sField = sField & .lstAntwoorden.Items(.lstAntwoorden.SelectedIndices.Item(lSelIndex - 1))
                            Next
                        End If
                        iIndex = iIndex + 1
                        lstFormulier.Items(iItem).SubItems(iIndex).Text = sField
                    End If
                    If gsFormulierData(lDataIndex).OpmaakNaderOnderzoek > 0 Then
                        sField = ""
                        ' Extra investigation is blank when field 5 is "0", otherwise "Ja" or
                        ' "Nee".
                        If Not GetField(sRecord, 5) = "0" Then
                            If .optAanvullendOnderzoekJa.Checked Then
                                sField = "Ja"
                            Else
                                sField = "Nee"
                            End If
                        End If
                        iIndex = iIndex + 1
                        lstFormulier.Items(iItem).SubItems(iIndex).Text = sField
                    End If

                    ' Reached only after an answer has been stored.
                    SetControlsProjectChange(True, 0)

                    If result = Windows.Forms.DialogResult.Yes Then
                        sNextOrPrev = "NEXT"
                    ElseIf result = Windows.Forms.DialogResult.No Then
                        sNextOrPrev = "PREV"
                    End If
                End If

                ' The dialog is disposed before any navigation, so stepping to another row always
                ' opens a fresh dialog.
                .Hide()
                .Dispose()
            End With

            vrVraag = Nothing

            ' Navigation reselects the neighbouring row and calls this handler again with the same
            ' arguments, so each step nests one more call until a result other than Yes or No ends
            ' the chain.
            If sNextOrPrev = "NEXT" Then
                lstFormulier.SelectedIndices.Clear()
                lstFormulier.SelectedIndices.Add(iItem + 1)
                lstFormulier_MouseClick(sender, e)
            ElseIf sNextOrPrev = "PREV" Then
                lstFormulier.SelectedIndices.Clear()
                lstFormulier.SelectedIndices.Add(iItem - 1)
                lstFormulier_MouseClick(sender, e)
            End If
        End If
    End Sub
End Class
