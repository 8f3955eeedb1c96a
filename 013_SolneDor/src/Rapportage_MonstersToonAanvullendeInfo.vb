' Builds a readable description and a photo list for the sample selected in either of two list
' views, and opens a photo dialog from that list. The selection handler takes the sample number
' from the row's first column and scans the global type-14 records (gs14Records, indexed 1 to
' giNr14Records) for a record whose GetField position 4 matches it. It assembles a comma-separated
' summary from that record's fields, then copies the matching type-18 entries into a list box on
' the form. The sample number is kept in a separate label, which the click handler later uses for
' the dialog title. The photo button is enabled only when at least one entry was found, so a click
' always follows a selection that filled the list.
Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    Private Sub lstviewToonAanvullendeInformatie_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstvAnalyseresultatenOverzicht.SelectedIndexChanged, lstvMonstersEnAnalyses.SelectedIndexChanged
        Dim leListview As New ListView
        Dim lsBevinding As String
        Dim lsSoort2 As String = "", liPositie As Integer
        Dim lsRecord As String, lsVeld, lsMonsternummer As String

        ' Both list views share this handler; the branch is chosen by control name, and any sender
        ' not named lstvAnalyseresultatenOverzicht takes the second (samples) branch.
        leListview = sender

        If leListview.Name = "lstvAnalyseresultatenOverzicht" Then
            btnAnalyseresultatenToonAanvullendeInformatie.Enabled = False
            lblAnalyseresultatenToonAanvullendeInformatie.Text = ""
            ' With no selection, only the button and label are reset; the photo list box keeps its
            ' previous items, but the disabled button keeps them from being shown.
            If lstvAnalyseresultatenOverzicht.SelectedIndices.Count > 0 Then
                liPositie = lstvAnalyseresultatenOverzicht.SelectedIndices(0)
                ' Columns are read by position: 0 is the sample number, 1 the client number and 2
                ' the address; a row with fewer than three subitems would throw here, unlike the
                ' guarded read in the other branch.
                lsSoort2 = lstvAnalyseresultatenOverzicht.Items(liPositie).SubItems(0).Text.ToString
                Dim lsMonsterKlantnummer As String = lstvAnalyseresultatenOverzicht.Items(liPositie).SubItems(1).Text.ToString
                Dim lsAdres As String = lstvAnalyseresultatenOverzicht.Items(liPositie).SubItems(2).Text.ToString

                If lsSoort2 <> "" Then
                    'foto's / additionele info toevoegen
                    lblAnalyseresultatenToonAanvullendeInformatie.Text = ""
                    lstAnalyseresultatenToonAanvullendeInformatie.Items.Clear()

                    lsVeld = Me.lblBronIndexAlgemeen.Text

                    ' lsSoort2 is reused for every field below, so the selected sample number is
                    ' saved here for the title label and the dialog.
                    lsMonsternummer = lsSoort2

                    ' Unlike the other branch, records are not filtered by source prefix and the
                    ' loop does not stop at the first match, so photos from every matching record
                    ' are collected while the summary header is built only once.
                    If giNr14Records > 0 Then
                        For liLoop = 1 To giNr14Records
                            lsRecord = gs14Records(liLoop)
                            ' Case-insensitive match of the record's position-4 field against the
                            ' selected sample number.
                            If GetField(lsRecord, 4).ToLower = lsSoort2.ToLower Then
                                ' lsBevinding starts as Nothing, and VB's = treats Nothing as
                                ' equal to "", so only the first matching record builds the
                                ' summary text.
                                If lsBevinding = "" Then
                                    lsBevinding = "Monster: " & lsSoort2
                                    If lsMonsterKlantnummer <> "" Then lsBevinding &= " (" & lsMonsterKlantnummer & ")"
                                    ' When the address starts with the TEKST(2402) text
                                    ' (case-insensitive), that prefix plus one following character
                                    ' is dropped and TEKST(2403) is put in front; Math.Min stops
                                    ' Substring from throwing, e.g. a prefix of length 5 and an
                                    ' address of length 5 gives Substring(5), which is "".
                                    If lsAdres.ToLower.StartsWith(TEKST(2402).ToLower) Then lsBevinding &= " " & TEKST(2403) & " " & lsAdres.Substring(Math.Min(TEKST(2402).Length + 1, lsAdres.Length)).Trim
                                    lsSoort2 = GetField(lsRecord, 3)
                                    lsBevinding &= ", " & gsRALVORIAAlgemeen.TypeMonsterCodeToTekst(lsSoort2)
                                    lsSoort2 = GetField(lsRecord, 7)
                                    If lsSoort2 <> "" Then lsBevinding &= ", materiaal: " & lsSoort2
                                    lsSoort2 = GetField(lsRecord, 8)
                                    If lsSoort2 <> "" Then lsBevinding &= ", opmerking: " & lsSoort2.Replace("##", ", ")
                                    lsSoort2 = GetField(lsRecord, 15) 'barcode
                                    If lsSoort2 <> "" Then lsBevinding &= ", barcode: " & lsSoort2
                                    lsSoort2 = GetField(lsRecord, 16) 'verpakking
                                    If lsSoort2 <> "" Then lsBevinding &= ", verpakking: " & lsSoort2
                                    ' Type code "2" (air sample) adds the period, flow and sampled
                                    ' volume; other types skip this block.
                                    If GetField(lsRecord, 3) = "2" Then 'luchtmonster
                                        lsSoort2 = (GetField(lsRecord, 13) & " " & GetField(lsRecord, 14)).Trim
                                        If GetField(lsRecord, 23) <> "" Then lsSoort2 &= " - " & GetField(lsRecord, 23) 'tot en met
                                        If lsSoort2 <> "" Then lsBevinding &= ", datum: " & lsSoort2
                                        lsSoort2 = GetField(lsRecord, 29) 'debiet
                                        ' Two flow values are shown as "first/second"; if only
                                        ' position 30 is filled the text starts with "/".
                                        If GetField(lsRecord, 30) <> "" Then lsSoort2 &= "/" & GetField(lsRecord, 30) 'debiet
                                        If lsSoort2 <> "" Then lsBevinding &= ", debiet: " & lsSoort2
                                        'Bemonsterd volume
                                        Dim lrDebiet1 As Decimal = -1
                                        Dim lrDebiet2 As Decimal = -1
                                        Dim ldDatumVan As DateTime = Nothing
                                        Dim ldDatumTot As DateTime = Nothing
                                        ' The conversions run in sequence, so the first failure
                                        ' leaves it and every later value at its default: -1 for
                                        ' flows and DateTime.MinValue (from Nothing) for dates.
                                        ' The string-to-DateTime conversions use the current
                                        ' culture.
                                        Try
                                            lrDebiet1 = CDec(GetField(lsRecord, 29))
                                            lrDebiet2 = CDec(GetField(lsRecord, 30))
                                            ldDatumVan = (GetField(lsRecord, 13) & " " & GetField(lsRecord, 14)).Trim
                                            ldDatumTot = GetField(lsRecord, 23)
                                        Catch ex As Exception

                                        End Try

                                        Dim lblBemonsterdVolume As New Label
                                        ' The sentinel "##$$%%" is passed in and compared
                                        ' afterwards; label text equal to the sentinel or empty is
                                        ' treated as no usable volume and adds nothing to the
                                        ' summary.
                                        gsRALVORIAGeneral.SetBemonsterdVolumeLuchtmonsters(lblBemonsterdVolume, lrDebiet1, lrDebiet2, ldDatumVan, ldDatumTot, "##$$%%")
                                        lsSoort2 = lblBemonsterdVolume.Text
                                        If lsSoort2 <> "##$$%%" AndAlso lsSoort2 <> "" Then
                                            'geldig volume gevonden
                                            lsBevinding &= ", bemonsterd volume: " & lsSoort2
                                        End If
                                    End If

                                    ' Codes 1, 2 and 3 become fixed Dutch texts; any other
                                    ' non-empty value is appended as it stands.
                                    lsSoort2 = GetField(lsRecord, 9)
                                    If lsSoort2 <> "" Then
                                        If lsSoort2 = "1" Then
                                            lsSoort2 = "hechtgebonden"
                                        ElseIf lsSoort2 = "2" Then
                                            lsSoort2 = "niet hechtgebonden"
                                        ElseIf lsSoort2 = "3" Then
                                            lsSoort2 = "hechtgebondenheid onbekend"
                                        End If
                                        lsBevinding &= ", " & lsSoort2
                                    End If
                                End If
                                ' Position 19 of the sample record is the key into the type-18
                                ' records; an entry matches when it starts with "18|key|", and the
                                ' list stores its positions 3 and 4 joined by "|", the format the
                                ' dialog receives unchanged.
                                lsSoort2 = GetField(lsRecord, 19)
                                If giNr18Records > 0 Then
                                    For liLoopFotos = 1 To giNr18Records
                                        If gs18Records(liLoopFotos).StartsWith("18|" & lsSoort2 & "|") Then
                                            lstAnalyseresultatenToonAanvullendeInformatie.Items.Add(GetField(gs18Records(liLoopFotos), 3) & "|" & GetField(gs18Records(liLoopFotos), 4))
                                        End If
                                    Next liLoopFotos
                                End If
                            End If
                        Next liLoop

                        ' The photo count is added only when a summary exists, so a sample with no
                        ' type-14 record leaves an empty label and a disabled button.
                        If lsBevinding <> "" Then
                            If lstAnalyseresultatenToonAanvullendeInformatie.Items.Count = 0 Then
                                lsBevinding &= ", aantal foto's: geen"
                            Else
                                lsBevinding &= ", aantal foto's: " & Me.lstAnalyseresultatenToonAanvullendeInformatie.Items.Count
                                btnAnalyseresultatenToonAanvullendeInformatie.Enabled = True
                            End If
                        End If
                    End If
                    lblAnalyseresultatenToonAanvullendeInformatie.Text = lsBevinding
                    ' The unmodified sample number goes to this label; the click handler reads it
                    ' for the dialog title.
                    lblAnalyseresultatenToonAanvullendeInformatieMonster.Text = lsMonsternummer
                End If
            End If
        Else
            btnMonsterToonAanvullendeInformatie.Enabled = False
            lblMonsterToonAanvullendeInformatie.Text = ""
            If lstvMonstersEnAnalyses.SelectedIndices.Count > 0 Then
                liPositie = lstvMonstersEnAnalyses.SelectedIndices(0)
                lsSoort2 = lstvMonstersEnAnalyses.Items(liPositie).SubItems(0).Text.ToString
                Dim lsMonsterKlantnummer As String = ""
                ' The row may have only one column, so reading column 1 is guarded and the client
                ' number stays empty if it fails.
                Try
                    lsMonsterKlantnummer = lstvMonstersEnAnalyses.Items(liPositie).SubItems(1).Text.ToString
                Catch ex As Exception

                End Try

                If lsSoort2 <> "" Then
                    'foto's / additionele info toevoegen
                    lblMonsterToonAanvullendeInformatie.Text = ""
                    lstMonsterToonAanvullendeInformatie.Items.Clear()

                    ' The text of lblBronIndexAlgemeen restricts this branch to type-14 records
                    ' that start with "14|<that text>|".
                    lsVeld = Me.lblBronIndexAlgemeen.Text

                    lsMonsternummer = lsSoort2

                    If giNr14Records > 0 Then
                        For liLoop = 1 To giNr14Records
                            lsRecord = gs14Records(liLoop)
                            If lsRecord.StartsWith("14|" & lsVeld & "|") Then
                                If GetField(lsRecord, 4).ToLower = lsSoort2.ToLower Then
                                    ' Assigned rather than appended, and Exit For below stops at
                                    ' the first match, so exactly one record drives the summary
                                    ' and the photo list.
                                    lsBevinding = "Monster: " & lsSoort2
                                    lsSoort2 = GetField(lsRecord, 3)
                                    If lsMonsterKlantnummer <> "" Then lsBevinding &= " (" & lsMonsterKlantnummer & ")"
                                    lsBevinding &= ", " & gsRALVORIAAlgemeen.TypeMonsterCodeToTekst(lsSoort2)
                                    lsSoort2 = GetField(lsRecord, 7)
                                    If lsSoort2 <> "" Then lsBevinding &= ", materiaal: " & lsSoort2
                                    lsSoort2 = GetField(lsRecord, 8)
                                    If lsSoort2 <> "" Then lsBevinding &= ", opmerking: " & lsSoort2.Replace("##", ", ")
                                    ' Position 24 (place) is shown only in this branch; the other
                                    ' branch uses the address column instead.
                                    lsSoort2 = GetField(lsRecord, 24)
                                    If lsSoort2 <> "" Then lsBevinding &= ", plaats: " & lsSoort2
                                    lsSoort2 = GetField(lsRecord, 15) 'barcode
                                    If lsSoort2 <> "" Then lsBevinding &= ", barcode: " & lsSoort2
                                    lsSoort2 = GetField(lsRecord, 16) 'verpakking
                                    If lsSoort2 <> "" Then lsBevinding &= ", verpakking: " & lsSoort2
                                    ' Here the adhesion text comes before the air-sample details;
                                    ' the other branch appends it after them, so the two summaries
                                    ' order these parts differently.
                                    lsSoort2 = GetField(lsRecord, 9)
                                    If lsSoort2 <> "" Then
                                        If lsSoort2 = "1" Then
                                            lsSoort2 = "hechtgebonden"
                                        ElseIf lsSoort2 = "2" Then
                                            lsSoort2 = "niet hechtgebonden"
                                        ElseIf lsSoort2 = "3" Then
                                            lsSoort2 = "hechtgebondenheid onbekend"
                                        End If
                                        lsBevinding &= ", " & lsSoort2
                                    End If
                                    If GetField(lsRecord, 3) = "2" Then 'luchtmonster
                                        lsSoort2 = (GetField(lsRecord, 13) & " " & GetField(lsRecord, 14)).Trim
                                        If GetField(lsRecord, 23) <> "" Then lsSoort2 &= " - " & GetField(lsRecord, 23) 'tot en met
                                        If lsSoort2 <> "" Then lsBevinding &= ", datum: " & lsSoort2
                                        lsSoort2 = GetField(lsRecord, 29) 'debiet
                                        If GetField(lsRecord, 30) <> "" Then lsSoort2 &= "/" & GetField(lsRecord, 30) 'debiet
                                        If lsSoort2 <> "" Then lsBevinding &= ", debiet: " & lsSoort2
                                        'Bemonsterd volume
                                        Dim lrDebiet1 As Decimal = -1
                                        Dim lrDebiet2 As Decimal = -1
                                        Dim ldDatumVan As DateTime = Nothing
                                        Dim ldDatumTot As DateTime = Nothing
                                        Try
                                            lrDebiet1 = CDec(GetField(lsRecord, 29))
                                            lrDebiet2 = CDec(GetField(lsRecord, 30))
                                            ldDatumVan = (GetField(lsRecord, 13) & " " & GetField(lsRecord, 14)).Trim
                                            ldDatumTot = GetField(lsRecord, 23)
                                        Catch ex As Exception

                                        End Try

                                        Dim lblBemonsterdVolume As New Label
                                        gsRALVORIAGeneral.SetBemonsterdVolumeLuchtmonsters(lblBemonsterdVolume, lrDebiet1, lrDebiet2, ldDatumVan, ldDatumTot, "##$$%%")
                                        lsSoort2 = lblBemonsterdVolume.Text
                                        If lsSoort2 <> "##$$%%" AndAlso lsSoort2 <> "" Then
                                            'geldig volume gevonden
                                            lsBevinding &= ", bemonsterd volume: " & lsSoort2
                                        End If
                                    End If

                                    ' Same photo lookup as the other branch: records starting with
                                    ' "18|<position-19 value>|" are added as "position 3|position
                                    ' 4".
                                    lsSoort2 = GetField(lsRecord, 19)
                                    If giNr18Records > 0 Then
                                        For liLoopFotos = 1 To giNr18Records
                                            If gs18Records(liLoopFotos).StartsWith("18|" & lsSoort2 & "|") Then
                                                lstMonsterToonAanvullendeInformatie.Items.Add(GetField(gs18Records(liLoopFotos), 3) & "|" & GetField(gs18Records(liLoopFotos), 4))
                                            End If
                                        Next liLoopFotos
                                    End If
                                    ' A summary always exists at this point, so the photo count is
                                    ' always appended, and the button is enabled only for a
                                    ' non-zero count.
                                    If Me.lstMonsterToonAanvullendeInformatie.Items.Count = 0 Then
                                        lsBevinding &= ", aantal foto's: geen"
                                    Else
                                        lsBevinding &= ", aantal foto's: " & Me.lstMonsterToonAanvullendeInformatie.Items.Count
                                        btnMonsterToonAanvullendeInformatie.Enabled = True
                                    End If
                                    ' Stops the scan after the first record that matches source
                                    ' and sample number.
                                    Exit For
                                End If
                            End If
                        Next liLoop
                    End If
                    ' If no record matched, lsBevinding is still Nothing and the label ends up
                    ' empty.
                    lblMonsterToonAanvullendeInformatie.Text = lsBevinding
                    lblMonsterToonAanvullendeInformatieMonster.Text = lsMonsternummer
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Serves both photo buttons; each click creates, shows and disposes its own
    ''' MonstersExtraInfoClass dialog, filled from the list box of the matching tab.
    ''' </summary>
    Private Sub btnToonAanvullendeInformatie_Click(sender As Object, e As EventArgs) Handles btnMonsterToonAanvullendeInformatie.Click, btnAnalyseresultatenToonAanvullendeInformatie.Click
        Dim lsbtn As System.Windows.Forms.Button

        lsbtn = CType(sender, System.Windows.Forms.Button)

        Dim leMonstersExtraInfo As New MonstersExtraInfoClass

        With leMonstersExtraInfo
            ' The dialog title and list come from the analysis-results controls for that button
            ' and from the sample controls for the other; both use the sample-number label filled
            ' by the selection handler.
            If lsbtn.Name = "btnAnalyseresultatenToonAanvullendeInformatie" Then
                .Text = "Foto's van monster " & Me.lblAnalyseresultatenToonAanvullendeInformatieMonster.Text
                .btnNext.Text = "Sluiten"
                .lblAfbeelding.Text = "Foto's van monster " & Me.lblAnalyseresultatenToonAanvullendeInformatieMonster.Text
                .lstMonsterFotos.Items.Clear()
                Dim liAantal As Integer = lstAnalyseresultatenToonAanvullendeInformatie.Items.Count
                ' Copies the list-box entries as strings in order, reading index liLoop - 1
                ' because the loop counts from 1; an empty list leaves the dialog list empty.
                For liLoop = 1 To liAantal
                    .lstMonsterFotos.Items.Add(lstAnalyseresultatenToonAanvullendeInformatie.Items(liLoop - 1).ToString)
                Next
            Else
                .Text = "Foto's van monster " & Me.lblMonsterToonAanvullendeInformatieMonster.Text
                .btnNext.Text = "Sluiten"
                .lblAfbeelding.Text = "Foto's van monster " & Me.lblMonsterToonAanvullendeInformatieMonster.Text
                .lstMonsterFotos.Items.Clear()
                Dim liAantal As Integer = lstMonsterToonAanvullendeInformatie.Items.Count
                For liLoop = 1 To liAantal
                    .lstMonsterFotos.Items.Add(lstMonsterToonAanvullendeInformatie.Items(liLoop - 1).ToString)
                Next
            End If
            Dim ltSize As New System.Drawing.Size
            ' Size of the smallest screen, as returned by StartUpPositionFormGetSmallestScreen, so
            ' the dialog fits on every monitor.
            ltSize = gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen

            ' 70% of that height, converted to Integer; e.g. a height of 1080 gives 756.
            .Height = ltSize.Height * 0.7
            ' Centred horizontally and placed at the top; e.g. a width of 1920 and a dialog width
            ' of 800 gives X = 560, Y = 0.
            .Location = New Point((ltSize.Width - .Width) / 2, 0)
            .ShowDialog()
            ' A form shown with ShowDialog is not disposed when closed, so it is released here
            ' after the modal call returns.
            .Dispose()
        End With
    End Sub

    Private Sub mnResultaten_Click(sender As Object, e As EventArgs)

    End Sub

End Class
