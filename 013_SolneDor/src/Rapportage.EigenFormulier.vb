' Fills the questionnaire list view from the selected list's definition in gsFormulierData and
' fills in default answers. FillEigenFormulierLijst builds the columns from the list's percentage
' widths. It pairs each question with its answer record in gs16Records by the question key and
' filters rows by the checked categories. It copies the raw data string of every shown question
' into lstFormulierSchaduw, in the same order as the visible rows. The default-answer click
' handler walks that shadow list, updates or appends "16|" records, then calls
' FillEigenFormulierLijst again to redraw.
Imports System.Reflection
Imports WinFormAnimation
Imports RALVORIA.APEX
Imports RALVORIA.APEX.APEXReporting

Imports RALVORIA.Asbestos.TaldatoWord
Imports RALVORIA.Reporting


Partial Public Class Rapportage

    Inherits System.Windows.Forms.Form


    ''' <summary>	
    ''' Vult de eigen formulierlist met de vragen van de geselecteerde lijst
    ''' </summary>	
    ''' <param name="liLijst">Welke lijst</param>	
    Public Sub FillEigenFormulierLijst(liLijst As Integer, Optional redraw As Boolean = False)

        Dim llRelativeRight As Integer, lsLijst As String
        Dim s(), lsCategorieen() As String
        Dim liColWidth, liNrm, liKolom As Integer
        Dim li16Record As Integer

        ' Category controls are rebuilt only on a full fill; with redraw True the existing
        ' category items and their checked state are kept and only layout and rows are refreshed.
        If redraw = False Then
            'lsCategorieen
            lsCategorieen = Split(gsFormulierData(liLijst).Categorien, "|")
            'Initialiseer de dictionary voor deze lijst
            Opstarten.goCategorieDict.Clear()
            Me.clbCategorieen.Items.Clear()
            Me.clbCategorieen.Tag = gsFormulierData(liLijst).UniekeCode
            ' Stops one element short because the category string is expected to end with "|":
            ' "A|B|" splits into "A", "B", "" and only A and B are added, keyed 0 and 1 in
            ' goCategorieDict.
            For liNrm = 0 To lsCategorieen.Length - 2

                clbCategorieen.Items.Add(lsCategorieen(liNrm))

                Opstarten.goCategorieDict.Add(liNrm, lsCategorieen(liNrm))

            Next liNrm

            ' Runs after the items are added, so the checked state for this list can be applied to
            ' the fresh entries.
            SetSelectedCaegorienCheckedbox(clbCategorieen, CStr(liLijst))
        End If

        ' The select/deselect buttons sit 50 px in from the list's right edge and the category box
        ' stops 52 px short of it, leaving a 2 px gap.
        llRelativeRight = Me.lstFormulier.Left + Me.lstFormulier.Width
        Me.btnSelectAll.Left = llRelativeRight - 50
        Me.btnDeselctAll.Left = llRelativeRight - 50
        Me.clbCategorieen.Width = llRelativeRight - 52 - Me.clbCategorieen.Left

        ''''''
        ' Categoriën tonen of niet
        If gsFormulierData(liLijst).Categorien = "" Then

            Me.lblTonenCategorie.Visible = False
            Me.clbCategorieen.Visible = False
            Me.btnSelectAll.Visible = False
            Me.btnDeselctAll.Visible = False

            ' giSavedHeigth = -1 means no height has been captured yet; the first category-less
            ' list records the full height, and later ones restore it.
            Me.lstFormulier.Top = 42
            If giSavedHeigth = -1 Then
                giSavedHeigth = Me.lstFormulier.Height
            Else
                Me.lstFormulier.Height = giSavedHeigth
            End If

        Else
            ' The category controls take 71 px (Top moves from 42 to 113), so the list shrinks by
            ' exactly that much; nothing changes until a height has been captured.
            If giSavedHeigth <> -1 Then
                Me.lblTonenCategorie.Visible = True
                Me.clbCategorieen.Visible = True
                Me.btnSelectAll.Visible = True
                Me.btnDeselctAll.Visible = True

                Me.lstFormulier.Top = 113
                Me.lstFormulier.Height = giSavedHeigth - 71
            End If

        End If


        ' The name lookup starts from the "-1" sentinel; if reading NaamLang throws, the sentinel
        ' survives and the method stops before touching the list.
        If liLijst < 0 Then Exit Sub

        'lees lijstnaam
        lsLijst = "-1"
        Try
            lsLijst = gsFormulierData(liLijst).NaamLang
        Catch ex As Exception
        End Try
        If lsLijst = "-1" Then Exit Sub
        Me.lblFormulier.Text = TEKST(2229) & " " & lsLijst


        'Bepaal het aantal velden
        ReDim s(0 To 2)
        liNrm = 0
        ' Each Opmaak value is a column width in percent of the list width, and a value above zero
        ' enables that column; liNrm ends as the number of enabled columns.
        If gsFormulierData(liLijst).OpmaakVraag > 0 Then liNrm = liNrm + 1
        If gsFormulierData(liLijst).OpmaakAanwezig > 0 Then liNrm = liNrm + 1
        If gsFormulierData(liLijst).OpmaakLocatie > 0 Then liNrm = liNrm + 1
        If gsFormulierData(liLijst).OpmaakAntwoord > 0 Then liNrm = liNrm + 1
        If gsFormulierData(liLijst).OpmaakNaderOnderzoek > 0 Then liNrm = liNrm + 1

        'Invulen opmaak
        If liNrm = 0 Then
            ' A list with no column layout gets a question column of 40% and an answer column of
            ' 55%, and these defaults are written back into gsFormulierData.
            gsFormulierData(liLijst).OpmaakVraag = 40
            gsFormulierData(liLijst).OpmaakAntwoord = 55
            liNrm = 2
        End If


        ' Sized to hold every enabled column plus two trailing slots, which stay empty.
        ReDim s(0 To liNrm + 1)
        With lstFormulier
            .Tag = liLijst
            .ShowItemToolTips = True

            .View = View.Details
            .Columns.Clear()

            If gsFormulierData(liLijst).OpmaakVraag > 0 Then
                ' Example: a list 600 px wide with OpmaakVraag 40 gives a 240 px column; a blank
                ' label falls back to the translated default header.
                liColWidth = .Width * (gsFormulierData(liLijst).OpmaakVraag / 100)
                If gsFormulierData(liLijst).LabelVraag <> "" Then
                    .Columns.Add(gsFormulierData(liLijst).LabelVraag, liColWidth)
                Else
                    .Columns.Add(TEKST(2235), liColWidth)
                End If
            End If

            If gsFormulierData(liLijst).OpmaakAanwezig > 0 Then
                liColWidth = .Width * (gsFormulierData(liLijst).OpmaakAanwezig / 100)
                If gsFormulierData(liLijst).lblAanwezig <> "" Then
                    .Columns.Add(gsFormulierData(liLijst).lblAanwezig, liColWidth)
                Else
                    .Columns.Add("Aanwezig", liColWidth)
                End If
            End If

            If gsFormulierData(liLijst).OpmaakLocatie > 0 Then
                liColWidth = .Width * (gsFormulierData(liLijst).OpmaakLocatie / 100)
                If gsFormulierData(liLijst).lblVoorkomenIn <> "" Then
                    .Columns.Add(gsFormulierData(liLijst).lblVoorkomenIn, liColWidth)
                Else
                    .Columns.Add("Locatie", liColWidth)
                End If
            End If

            If gsFormulierData(liLijst).OpmaakAntwoord > 0 Then
                liColWidth = .Width * (gsFormulierData(liLijst).OpmaakAntwoord / 100)
                If gsFormulierData(liLijst).lblAntwoord <> "" Then
                    .Columns.Add(gsFormulierData(liLijst).lblAntwoord, liColWidth)
                Else
                    .Columns.Add(TEKST(2236), liColWidth)
                End If
            End If

            If gsFormulierData(liLijst).OpmaakNaderOnderzoek > 0 Then
                liColWidth = .Width * (gsFormulierData(liLijst).OpmaakNaderOnderzoek / 100)
                If gsFormulierData(liLijst).lblAanvullendOnderzoek <> "" Then
                    .Columns.Add(gsFormulierData(liLijst).lblAanvullendOnderzoek, liColWidth)
                Else
                    .Columns.Add(TEKST(2237), liColWidth)
                End If
            End If

            ' Both lists are cleared together because each row in lstFormulier must keep the same
            ' index as its raw string in lstFormulierSchaduw.
            .Items.Clear()
        End With
        lstFormulierSchaduw.Items.Clear()

        With gsFormulierData(liLijst)

            ' Questions are stored 1-based in Data; fields are split on "|" and counted from 1,
            ' field 1 being the question text and field 2 its key.
            For i As Integer = 1 To .nrData

                For j As Integer = 0 To liNrm
                    s(j) = ""
                Next j

                ' liKolom advances only for enabled columns, in the same order the headers were
                ' added, so each value lands under its own header; without a matching answer
                ' record only the question is filled.
                liKolom = -1
                If .OpmaakVraag > 0 Then
                    lsLijst = GetField(.Data(i), 1)
                    liKolom = liKolom + 1
                    s(liKolom) = lsLijst
                End If

                If giNr16Records > 0 Then
                    For li16Record = 1 To giNr16Records
                        ' Only the first answer record whose second field equals the question key
                        ' is used; the Exit For below ends the search.
                        If gs16Records(li16Record).StartsWith("16|" & GetField(.Data(i), 2) & "|") Then
                            'Aanwezig

                            If .OpmaakAanwezig > 0 Then
                                ' Field 7 of the answer record maps "1" to Ja and "2" to N.v.t.;
                                ' anything else, including empty, shows Nee.
                                lsLijst = GetField(gs16Records(li16Record), 7)
                                liKolom = liKolom + 1
                                If lsLijst = "1" Then
                                    s(liKolom) = "Ja"
                                ElseIf lsLijst = "2" Then
                                    s(liKolom) = "N.v.t."
                                Else
                                    s(liKolom) = "Nee"
                                End If
                            End If

                            'Locatie
                            If .OpmaakLocatie > 0 Then
                                ' Stored text uses "##" for a space and "@" as separator;
                                ' "@kelder@zolder" displays as "kelder, zolder" after dropping the
                                ' leading "@".
                                lsLijst = GetField(gs16Records(li16Record), 8).Replace("##", " ")
                                If lsLijst.StartsWith("@") Then lsLijst = lsLijst.Substring(1)
                                lsLijst = lsLijst.Replace("@", ", ")
                                liKolom = liKolom + 1
                                s(liKolom) = lsLijst
                            End If

                            'Antwoord
                            If .OpmaakAntwoord > 0 Then
                                lsLijst = GetField(gs16Records(li16Record), 3).Replace("##", " ")
                                If lsLijst.StartsWith("@") Then lsLijst = lsLijst.Substring(1)
                                lsLijst = lsLijst.Replace("@", ", ")
                                liKolom = liKolom + 1
                                s(liKolom) = lsLijst
                            End If

                            'Aanvullend onderzoek
                            If .OpmaakNaderOnderzoek > 0 Then
                                lsLijst = ""
                                ' The further-research column stays blank when the question's
                                ' field 5 is "0"; otherwise record field 4 gives "1" Ja, "0" Nee,
                                ' other values blank.
                                If GetField(.Data(i), 5) <> "0" Then
                                    If GetField(gs16Records(li16Record), 4) = "1" Then
                                        lsLijst = "Ja"
                                    ElseIf GetField(gs16Records(li16Record), 4) = "0" Then
                                        lsLijst = "Nee"
                                    End If
                                End If
                                liKolom = liKolom + 1
                                s(liKolom) = lsLijst
                            End If
                            Exit For

                        End If
                    Next li16Record
                End If


                Dim li As New ListViewItem(s)

                'Alleen categore tonen die eigen is.
                Dim gsCategorie As String = GetField(.Data(i), 13)
                ' A row is shown when no category is checked or the question has no category
                ' (field 13); otherwise its category, looked up in goCategorieDict, must equal one
                ' of the checked items.
                If Me.clbCategorieen.CheckedItems.Count = 0 Or String.IsNullOrEmpty(gsCategorie) Then
                    lstFormulier.Items.Add(li)
                    lstFormulierSchaduw.Items.Add(.Data(i))

                Else
                    Dim isEigen As Boolean = False

                    For Each ci In clbCategorieen.CheckedItems
                        If goCategorieDict(gsCategorie) = ci Then
                            isEigen = True
                        End If
                    Next ci

                    If isEigen = True Then
                        lstFormulier.Items.Add(li)
                        lstFormulierSchaduw.Items.Add(.Data(i))
                    End If

                End If

                Dim verplicht As Integer = -1

                ' Field 11 equal to "1" marks a mandatory question; its row gets the configured
                ' back color unless the setting is "geen".
                verplicht = 11
                lsLijst = GetField(.Data(i), verplicht)

                If lsLijst = "1" Then

                    If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage.ToLower <> "geen" Then
                        ' The fixed ARGB value is kept when the setting cannot be converted to a
                        ' color.
                        Dim CBackColor As Color = Color.FromArgb(-10281)
                        Try
                            CBackColor = Color.FromArgb(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage)
                        Catch ex As Exception
                        End Try
                        Try
                            ' The item is already added to the list by reference, so coloring it
                            ' afterwards still shows in the list view.
                            li.BackColor = CBackColor
                        Catch ex As Exception
                        End Try
                    End If


                End If


            Next i

        End With

        ' The default-answer controls are hidden first and shown again only when the list enables
        ' the direct-fill button.
        Me.btnBeantwoordAlleVragenMetDefaultAntwoord.Visible = False
        Me.lblBeantwoordAlleVragenMetDefaultAntwoordSets.Visible = False
        Me.cmbBeantwoordAlleVragenMetDefaultAntwoordSets.Visible = False
        If gsFormulierData(liLijst).ToonButtonDirectInvullenDefaultAntwoorden = "1" Then

            ' With answer sets, a small ">" button is placed at the list's right edge next to a
            ' combo box of set names; without sets a wide text button is shown instead.
            If gsFormulierData(liLijst).NrDefaultSets > 0 Then
                With Me.btnBeantwoordAlleVragenMetDefaultAntwoord
                    .Width = 48
                    .Text = ">"
                    .Height = 48
                    .Left = Me.lstFormulier.Left + Me.lstFormulier.Width - .Width
                    .Top = btnOpslaan.Top - 3
                    .Visible = True

                End With

                With Me.cmbBeantwoordAlleVragenMetDefaultAntwoordSets
                    Dim lsSelected As String = ""
                    Dim liSelected As Integer = 0

                    Try
                        ' Keeps the previous selection's text; an empty combo makes SelectedItem
                        ' throw and leaves the text empty.
                        lsSelected = .SelectedItem.ToString()
                    Catch ex As Exception
                    End Try

                    .Parent = Me.btnBeantwoordAlleVragenMetDefaultAntwoord.Parent
                    .Items.Clear()

                    frmHoofdmenu.lblTestSize.Text = ""
                    ' lblTestSize gets the combo's font and is then given the longest set name, so
                    ' its width is used to size the combo to fit that name.
                    frmHoofdmenu.lblTestSize.Font = .Font

                    With gsFormulierData(liLijst)
                        For i As Integer = 1 To .NrDefaultSets
                            Me.cmbBeantwoordAlleVragenMetDefaultAntwoordSets.Items.Add(.DefaultSets(i))

                            If .DefaultSets(i).Length > frmHoofdmenu.lblTestSize.Text.Length Then frmHoofdmenu.lblTestSize.Text = .DefaultSets(i)

                            ' Matching is case-insensitive; DefaultSets is 1-based and the combo
                            ' 0-based, hence i - 1, and an unmatched name selects the first set.
                            If lsSelected.ToLower = .DefaultSets(i).ToLower Then liSelected = i - 1

                        Next i
                    End With

                    ' Centers the combo vertically on the 48 px button: a 21 px combo gets Top =
                    ' button Top + 13.5, rounded on assignment.
                    .Top = btnBeantwoordAlleVragenMetDefaultAntwoord.Top + ((btnBeantwoordAlleVragenMetDefaultAntwoord.Height - .Height) / 2)
                    .Width = frmHoofdmenu.lblTestSize.Width + 5
                    frmHoofdmenu.lblTestSize.Text = ""
                    .Left = btnBeantwoordAlleVragenMetDefaultAntwoord.Left - .Width - 5
                    .BringToFront()

                    .SelectedIndex = liSelected


                    ' Clears the text highlight that setting SelectedIndex leaves in the combo's
                    ' edit area.
                    .SelectionStart = 0
                    .SelectionLength = 0

                    .Visible = True
                End With

            Else
                With Me.btnBeantwoordAlleVragenMetDefaultAntwoord
                    .Width = 243
                    .Text = TEKST(2877)
                    .Height = 45
                    .Left = Me.lstFormulier.Left + Me.lstFormulier.Width - .Width
                    .Top = btnOpslaan.Top - 3
                    .Visible = True
                End With
            End If

        End If

    End Sub

    Private Sub btnBeantwoordAlleVragenMetDefaultAntwoord_Click(sender As Object, e As EventArgs) Handles btnBeantwoordAlleVragenMetDefaultAntwoord.Click

        Dim sdum, saanwezig, slocatie As String
        Dim lirecord As Integer

        Dim lsNode As String = ""
        Dim liFormNr As Integer = -1

        ' Node names carry the form number after three characters, e.g. "N9L12" gives 12; a
        ' missing node or non-numeric suffix leaves liFormNr at -1.
        Try
            lsNode = treeProject.SelectedNode.Name
            liFormNr = CInt(lsNode.Substring(3))
        Catch ex As Exception
        End Try
        ' Preprogrammed forms are found by their unique code.
        If Not lsNode.StartsWith("N9L") AndAlso goNodeFormAction.ContainsKey(lsNode) Then
            ' Preprogrammed forms are mapped from the node name to a unique code and then to their
            ' 1-based index in gsFormulierData.
            Dim fNodeCode As String = ""
            goNodeFormAction.TryGetValue(lsNode, fNodeCode)
            For li_lijst As Integer = 1 To giNrFormulierData
                If gsFormulierData(li_lijst).UniekeCode = fNodeCode Then
                    liFormNr = li_lijst
                    Exit For
                End If
            Next li_lijst
        End If
        If liFormNr < 0 Then Exit Sub

        ' vervangen "1" means answers already filled in are overwritten; "0" fills only unanswered
        ' questions.
        Dim vervangen As String = "0"
        With gsFormulierData(liFormNr)
            If .NrDefaultSets > 0 Then
                Dim selsNr As Integer = 1
                Try
                    ' The combo index is 0-based while the set arrays are 1-based; a failed read
                    ' keeps set 1.
                    selsNr = cmbBeantwoordAlleVragenMetDefaultAntwoordSets.SelectedIndex + 1
                Catch ex As Exception
                End Try

                ' Setting "1" asks the user only when at least one shown question already has an
                ' answer (field 3 neither empty nor "@"); setting "2" always overwrites; any other
                ' value keeps vervangen "0".
                If .DefaultSetsVraagOmVervangenAlIngevulde(selsNr) = "1" Then
                    Dim alIngevuld As Boolean = False
                    'controleer of hij al ingevuld is.

                    For j As Integer = 0 To lstFormulierSchaduw.Items.Count - 1

                        ' Only questions in the shadow list are checked, so rows hidden by the
                        ' category filter are neither checked nor filled.
                        sdum = lstFormulierSchaduw.Items(j)

                        If giNr16Records > 0 Then
                            For li16Record As Integer = 1 To giNr16Records
                                If gs16Records(li16Record).StartsWith("16|" & GetField(sdum, 2) & "|") Then
                                    slocatie = GetField(gs16Records(li16Record), 3)
                                    If slocatie <> "" And slocatie <> "@" Then
                                        alIngevuld = True
                                    End If
                                    Exit For
                                End If
                            Next li16Record
                        End If

                        If alIngevuld = True Then
                            Exit For
                        End If
                    Next j

                    If alIngevuld Then
                        If MsgBox(TEKST(4134), vbYesNo + vbQuestion, gsSoftwareNaam) = vbNo Then
                            vervangen = "0"
                        Else
                            vervangen = "1"
                        End If
                    End If
                ElseIf .DefaultSetsVraagOmVervangenAlIngevulde(selsNr) = "2" Then
                    vervangen = "1"
                End If

            End If
        End With

        ' Nothing is written, redrawn or flagged when the shown list is empty.
        If lstFormulierSchaduw.Items.Count > 0 Then
            For i As Integer = 0 To lstFormulierSchaduw.Items.Count - 1
                sdum = lstFormulierSchaduw.Items(i)

                'Leeg of gevuld met @ is alleen te doen als leeg, of mits vervangen = 1
                'Kijken of ingevuld is
                Dim alIngevuld As Boolean = False
                Dim lirecord16 As Integer = -1
                If giNr16Records > 0 Then
                    For li16Record As Integer = 1 To giNr16Records
                        If gs16Records(li16Record).StartsWith("16|" & GetField(sdum, 2) & "|") Then
                            slocatie = GetField(gs16Records(li16Record), 3)
                            If slocatie <> "" And slocatie <> "@" Then
                                alIngevuld = True
                            End If
                            ' Unlike the check above, this loop does not stop at the first match,
                            ' so lirecord16 ends on the last record with this key.
                            lirecord16 = li16Record
                        End If
                    Next li16Record

                End If

                '_________________________________________________________________
                If alIngevuld = False OrElse vervangen = "1" Then

                    saanwezig = GetField(sdum, 3)

                    '_________________________________________________________________
                    If Not (GetField(sdum, 12) = "" AndAlso Not (GetField(sdum, 8) = "1" Or GetField(sdum, 8) = "2")) OrElse vervangen = "1" Then


                        ' The question is filled when it has a default answer (field 12), when its
                        ' field 8 is "1" or "2", or when overwriting is on.
                        slocatie = GetField(sdum, 12)

                        ' A "#" marks one default answer per set: "ja#nee" with set 2 gives "nee";
                        ' a blank entry falls back to the text before the first "#".
                        If slocatie.IndexOf("#") > -1 Then
                            If gsFormulierData(liFormNr).NrDefaultSets > 0 Then
                                Dim tijdelijk As String
                                Dim selsNr As Integer = 1
                                Try
                                    selsNr = cmbBeantwoordAlleVragenMetDefaultAntwoordSets.SelectedIndex + 1
                                Catch ex As Exception
                                End Try

                                tijdelijk = gsRALVORIAGeneral.GetField(slocatie.Replace("#", "|"), selsNr)
                                If tijdelijk = "" Then tijdelijk = slocatie.Substring(0, slocatie.IndexOf("#"))

                                slocatie = tijdelijk
                            Else
                                'Standaard de eerste antwoordset pakken
                                slocatie = slocatie.Substring(0, slocatie.IndexOf("#"))
                            End If
                        End If

                        ' An existing answer record only has its answer field replaced; its other
                        ' fields are kept.
                        If lirecord16 > -1 Then

                            lirecord = lirecord16

                            ' When the question's field 3 is "2" the answer is stored with a
                            ' leading "@".
                            If saanwezig = "2" Then
                                SetField(gs16Records(lirecord), 3, "@" & slocatie)
                            Else
                                SetField(gs16Records(lirecord), 3, slocatie)
                            End If
                        Else

                            ' A new record is appended to the 1-based array, grown by one with
                            ' ReDim Preserve so earlier records stay.
                            giNr16Records = giNr16Records + 1
                            ReDim Preserve gs16Records(0 To giNr16Records)
                            lirecord = giNr16Records
                            ' Record layout written here: 16|key|answer|0|field 3|question|2 or
                            ' 0|empty location|, matching the fields read when the list is filled.
                            gs16Records(lirecord) = "16|" & GetField(sdum, 2) & "|"
                            If saanwezig = "2" Then gs16Records(lirecord) += "@" & slocatie & "|" Else gs16Records(lirecord) += slocatie & "|"
                            gs16Records(lirecord) += "0|"

                            gs16Records(lirecord) += saanwezig & "|"

                            gs16Records(lirecord) += GetField(sdum, 1) & "|"

                            ' Field 7 becomes "2", shown as N.v.t., when the question's field 8 is
                            ' "2", and "0", shown as Nee, otherwise.
                            If GetField(sdum, 8) = "2" Then gs16Records(lirecord) += "2|" Else gs16Records(lirecord) += "0|"
                            gs16Records(lirecord) += "|"

                        End If
                    End If
                End If
            Next i




            If Not lsNode.StartsWith("N9L") Then
                'Formulier is Voorgeprogrammeerd
                If goNodeFormAction.ContainsKey(lsNode) Then
                    Dim fCode As String
                    goNodeFormAction.TryGetValue(lsNode, fCode)

                    'Loop de lijsten langs
                    For li_lijst As Integer = 1 To gsFormulierData.Count
                        ' The redraw looks up the preprogrammed form by unique code again and uses
                        ' a full fill, so categories are rebuilt and their checked state
                        ' reapplied.
                        If gsFormulierData(li_lijst).UniekeCode = fCode Then
                            FillEigenFormulierLijst(li_lijst)
                            Exit For
                        End If
                    Next li_lijst
                End If
            Else
                'Formulier is Eigen
                FillEigenFormulierLijst(liFormNr)


            End If

            ' Runs once after all questions are processed, and only when the shadow list had
            ' questions.
            SetControlsProjectChange(True, 0)
        End If
    End Sub

    Private Sub lstKadasterkaartPDFs_DoubleClick(sender As Object, e As EventArgs) Handles lstKadasterkaartPDFs.DoubleClick
        ' The sender is replaced by the Show button so the handler receives the same sender as a
        ' click on that button.
        sender = Me.btnKadasterkaartPDFShow
        btnKadasterkaartPDF_Click(sender, e)
    End Sub

    Private Sub lstAnalyseresultatenBijlagePDFs_DoubleClick(sender As Object, e As EventArgs) Handles lstAnalyseresultatenBijlagePDFs.DoubleClick
        sender = Me.btnAnalyseresultatenBijlagePDFShow
        btnAnalyseresultatenBijlagePDF_Click(sender, e)
    End Sub

    Private Sub lstSMARTBijlagePDFs_DoubleClick(sender As Object, e As EventArgs) Handles lstSMARTBijlagePDFs.DoubleClick
        sender = Me.btnSMARTBijlagePDFShow
        btnSMARTBijlagePDF_Click(sender, e)
    End Sub

End Class
