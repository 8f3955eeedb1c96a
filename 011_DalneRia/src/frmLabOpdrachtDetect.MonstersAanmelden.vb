' Keeps the sample grid dgvMonstersAanmelden and its info labels in step with the form-level
' sample and room/source lists. When a cell edit starts in the sample-code or analysis-package
' column, the editing ComboBox is wired to DGVHandleComboBox_SelectedIndexChanged. That handler
' looks the chosen sample up through GetExtraInformatie, fills the row's room, source, type,
' remark and default-package cells, and rebuilds the labels. Selecting another row rebuilds only
' the labels, and removing rows resets liLastRowSelected so the next refresh is not skipped. All
' lookups read lsBeschikbareMonsters and lsRuimteBronnen from index 1 up to their count fields.
Partial Public Class frmLabOpdrachtDetect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Can also be called directly: a non-empty lsValue forces the sample-code path without a
    ''' ComboBox sender, and lsValueIndex &gt; -1 picks the row to fill instead of the current row.
    ''' With lsValue empty, the current cell's column chooses between the sample-code and package
    ''' paths, and sender must then be the editing ComboBox.
    ''' </summary>
    Private Sub DGVHandleComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs, Optional ByVal lsValue As String = "", Optional ByVal lsValueIndex As Integer = -1)
        ''If a combobox in the DataGriView is selected

        Dim cboMonsterComboBox As ComboBox
        If lsValue <> "" OrElse dgvMonstersAanmelden.CurrentCell.ColumnIndex = dgvMonstersAanmelden.Columns.Item("Monstercode").Index Then
            ''Monstercode

            If lsValue = "" Then cboMonsterComboBox = CType(sender, System.Windows.Forms.ComboBox)
            Dim liIndex As Integer
            If lsValueIndex > -1 Then liIndex = lsValueIndex Else liIndex = dgvMonstersAanmelden.CurrentRow.Index

            Dim liMonsterIndex As Integer
            ' The pipe-list accumulators start as "|" because GetExtraInformatie spots duplicates
            ' by searching for "|value|". Starting from "" would let the first value be appended
            ' twice.
            Dim lsBron As String = "|"
            Dim lsRuimteMonster As String = "|"
            Dim lsMonsterGevonden As String = ""
            Dim lsMonsternemer As String = "|"
            Dim lsDatumMonsterNemen As String = ""
            Dim lsTijdMonsterNemen As String = ""
            Dim lsBarCode As String = ""
            Dim lsActieveMeting As String = ""
            Dim lsVerpak As String = ""
            Dim lsBemonsterdVolume As String = ""
            Dim lsOmschrijvingmateriaal As String = "|"

            Dim lsZoekMonster As String
            If lsValue <> "" Then lsZoekMonster = lsValue Else lsZoekMonster = cboMonsterComboBox.Text

            Dim lsType As String = ""
            Dim lsOpmerkingen As String = ""

            ' Arguments bind by position, not by name. lsMonsterGevonden receives the type text
            ' converted from field 3, lsOmschrijvingmateriaal receives the pipe list of field-16
            ' materials from linked sources, and lsType receives field 7 of the sample record. If
            ' no sample matches, each keeps its initial value.
            Call GetExtraInformatie(lsZoekMonster, liMonsterIndex, lsBron, lsRuimteMonster, lsMonsternemer, lsOmschrijvingmateriaal, lsMonsterGevonden, lsDatumMonsterNemen, lsTijdMonsterNemen, lsBarCode, lsActieveMeting, lsVerpak, lsBemonsterdVolume, lsType, lsOpmerkingen)

            ' Overwrites the row's room, source and type cells and clears volume, package and
            ' remark, so nothing from a previously chosen sample stays behind. The default steps
            ' below refill them.
            dgvMonstersAanmelden.Rows(liIndex).Cells(RuimteMonster.Index).Value = OpmaakPipe(lsRuimteMonster)
            dgvMonstersAanmelden.Rows(liIndex).Cells("BronObject").Value = OpmaakPipe(lsBron)
            dgvMonstersAanmelden.Rows(liIndex).Cells("Type").Value = lsMonsterGevonden
            dgvMonstersAanmelden.Rows(liIndex).Cells(BemonsterdVolume.Index).Value = ""
            dgvMonstersAanmelden.Rows(liIndex).Cells(AnalysePakket.Index).Value = ""
            dgvMonstersAanmelden.Rows(liIndex).Cells(Opmerking.Index).Value = ""

            ' Remarks use "##" as a separator, and each one is shown as a space; for example
            ' "a##b" becomes "a b".
            If lsOpmerkingen <> "" Then dgvMonstersAanmelden.Rows(liIndex).Cells(Opmerking.Index).Value = lsOpmerkingen.Replace("##", " ")

            ' The type text chooses the default package. "luchtmonster", in any case, uses
            ' lsAnalyseStandaardLucht. Every other type, including an unmatched sample whose text
            ' stays empty, uses lsAnalyseStandaardMateriaal.
            If lsMonsterGevonden.ToLower = "luchtmonster" Then
                ''Luchtmonster
                If lsAnalyseStandaardLucht <> "" Then
                    Dim lbGevonden As Boolean = False
                    ' The default is written only if lsValuesAanbod contains it, compared without
                    ' case. Index 0 is never compared, so an array of one element never matches.
                    If lsValuesAanbod.Length > 1 Then
                        For i As Integer = 1 To lsValuesAanbod.Length - 1
                            If lsValuesAanbod(i).ToLower = lsAnalyseStandaardLucht.ToLower Then
                                lbGevonden = True
                            End If
                        Next
                    End If
                    If lbGevonden Then dgvMonstersAanmelden.Rows(liIndex).Cells(AnalysePakket.Index).Value = lsAnalyseStandaardLucht
                End If
                ' Any exception while writing the volume is swallowed, which leaves the cell empty
                ' as cleared above.
                Try
                    If lsBemonsterdVolume <> "" Then dgvMonstersAanmelden.Rows(liIndex).Cells(BemonsterdVolume.Index).Value = lsBemonsterdVolume
                Catch ex As Exception
                End Try
            ElseIf lsMonsterGevonden.ToLower <> "luchtmonster" Then
                If lsAnalyseStandaardMateriaal <> "" Then
                    Dim lbGevonden As Boolean = False
                    If lsValuesAanbod.Length > 1 Then
                        For i As Integer = 1 To lsValuesAanbod.Length - 1
                            If lsValuesAanbod(i).ToLower = lsAnalyseStandaardMateriaal.ToLower Then
                                lbGevonden = True
                            End If
                        Next
                    End If

                    If lbGevonden Then dgvMonstersAanmelden.Rows(liIndex).Cells(AnalysePakket.Index).Value = lsAnalyseStandaardMateriaal
                End If
            End If

            ' Header label: text 70 alone, plus text 71 and the code when a code is set, plus the
            ' field-7 value in parentheses when that value is non-empty.
            lblExtraInformatie.Text = lvTekst.TEKST(70, TEKSTENDETECT, "0")
            If lsZoekMonster <> "" And lsType <> "" Then
                lblExtraInformatie.Text = lvTekst.TEKST(70, TEKSTENDETECT, "0") & " " & lvTekst.TEKST(71, TEKSTENDETECT, "0") & " " & lsZoekMonster & " (" & lsType & ")"
            ElseIf lsZoekMonster <> "" Then
                lblExtraInformatie.Text = lvTekst.TEKST(70, TEKSTENDETECT, "0") & " " & lvTekst.TEKST(71, TEKSTENDETECT, "0") & " " & lsZoekMonster
            End If

            ' The first detail label is a pipe list built from "|" and passed through OpmaakPipe,
            ' and each part is added only when its value is non-empty. Date and time are joined
            ' and trimmed, so a date without a time gets no trailing space.
            Dim lsString As String = "|"
            If lsType <> "" Then lsString = lsString & lvTekst.TEKST(73, TEKSTENDETECT, "0") & " " & lsType & "|"
            If lsDatumMonsterNemen <> "" Or lsTijdMonsterNemen <> "" Then lsString = lsString & lvTekst.TEKST(74, TEKSTENDETECT, "0") & " " & Trim(lsDatumMonsterNemen & " " & lsTijdMonsterNemen) & "|"

            If lsBarCode <> "" Then lsString = lsString & lvTekst.TEKST(75, TEKSTENDETECT, "0") & lsBarCode & "|"
            ' The materials list starts as "|", so its pipes are stripped before testing whether
            ' any material was found.
            If Replace(lsOmschrijvingmateriaal, "|", "") <> "" Then lsString = lsString & lvTekst.TEKST(76, TEKSTENDETECT, "0") & " " & OpmaakPipe(lsOmschrijvingmateriaal) & "|"
            lblExtraInformatie1.Text = OpmaakPipe(lsString)

            ' The second detail label is built the same way, from packaging and sampled volume.
            lsString = "|"

            If lsVerpak <> "" Then lsString = lsString & lvTekst.TEKST(77, TEKSTENDETECT, "0") & " " & lsVerpak & "|"
            If lsBemonsterdVolume <> "" Then lsString = lsString & lvTekst.TEKST(79, TEKSTENDETECT, "0") & " " & lsBemonsterdVolume & "|"
            lblExtraInformatie2.Text = OpmaakPipe(lsString)

        ElseIf dgvMonstersAanmelden.CurrentCell.ColumnIndex = dgvMonstersAanmelden.Columns.Item("Analysepakket").Index Then

            ' The package path only updates the composition label; no row cells change here.
            Dim cboComboBox As ComboBox = CType(sender, ComboBox)
            Dim lsPakketCode As String = ""
            Dim lsSamenstelling As String = ""
            Call ZoekPakketSamenstelling(cboComboBox.Text, lsPakketCode, lsSamenstelling)
            lblPakketSamenstelling.Text = ""
            If lsSamenstelling <> "" Then lblPakketSamenstelling.Text = lvTekst.TEKST(80, TEKSTENDETECT, "0") & " " & lsSamenstelling

        End If

    End Sub

    ''' <summary>
    ''' Returns the given package text itself as lsSamenstelling and always an empty lsPakketCode.
    ''' The composition label is therefore filled whenever the package text is non-empty.
    ''' </summary>
    Public Sub ZoekPakketSamenstelling(ByVal lsPakket As String, ByRef lsPakketCode As String, ByRef lsSamenstelling As String)

        lsPakketCode = ""
        lsSamenstelling = ""
        lsSamenstelling = lsPakket
    End Sub

    ''' <summary>
    ''' Runs each time a cell enters edit mode. Only the sample-code and package columns get the
    ''' shared selection handler; the volume column and all other columns get none.
    ''' </summary>
    Private Sub dgvMonstersAanmelden_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvMonstersAanmelden.EditingControlShowing
        ''Add an event handler to the ComboBox control on the EditingControlShowing event

        If dgvMonstersAanmelden.CurrentCell.ColumnIndex = dgvMonstersAanmelden.Columns.Item("Monstercode").Index Then                   ''Monstercode
            Dim cboStandaardCombobox As ComboBox = CType(e.Control, ComboBox)
            AddHandler cboStandaardCombobox.SelectedIndexChanged, AddressOf DGVHandleComboBox_SelectedIndexChanged
        ElseIf dgvMonstersAanmelden.CurrentCell.ColumnIndex = dgvMonstersAanmelden.Columns.Item("AnalysePakket").Index Then                 ''AnalysePakket
            Dim cboAnalysePakketCombobox As ComboBox = CType(e.Control, ComboBox)
            AddHandler cboAnalysePakketCombobox.SelectedIndexChanged, AddressOf DGVHandleComboBox_SelectedIndexChanged
        ElseIf dgvMonstersAanmelden.CurrentCell.ColumnIndex = dgvMonstersAanmelden.Columns.Item(BemonsterdVolume.Index).Index Then          ''BemonsterdVolume
            Exit Sub
        End If
    End Sub

    Private Sub dgvMonstersAanmelden_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles dgvMonstersAanmelden.RowsRemoved
        ' Reset to -1 so that SelectionChanged treats the current row as newly selected even if
        ' its index did not change.
        liLastRowSelected = -1
        ' With no current cell, nothing is reselected and the labels are left as they are.
        If IsNothing(dgvMonstersAanmelden.CurrentCell) Then Exit Sub
        ' Moves to column 1 of the first row, then refreshes the labels by calling the selection
        ' handler directly.
        dgvMonstersAanmelden.CurrentCell = dgvMonstersAanmelden.Item(1, 0)
        Call dgvMonstersAanmelden_SelectionChanged(sender, e)
    End Sub


    ''' <summary>
    ''' Refreshes the info labels only when the current row index differs from liLastRowSelected.
    ''' Unlike the ComboBox handler, it reads the row's stored sample code and package and never
    ''' writes grid cells.
    ''' </summary>
    Private Sub dgvMonstersAanmelden_SelectionChanged(sender As Object, e As EventArgs) Handles dgvMonstersAanmelden.SelectionChanged
        If IsNothing(dgvMonstersAanmelden.CurrentRow) Then Exit Sub

        Dim liIndex As Integer = dgvMonstersAanmelden.CurrentRow.Index
        Dim liMonsterIndex As Integer

        If liIndex <> liLastRowSelected Then
            ' The header is set first from the cell value. When a sample code exists, it is
            ' rebuilt below with the looked-up value.
            lblExtraInformatie.Text = lvTekst.TEKST(70, TEKSTENDETECT, "0")
            If dgvMonstersAanmelden.Rows(liIndex).Cells("Monstercode").Value <> "" Then lblExtraInformatie.Text = lvTekst.TEKST(70, TEKSTENDETECT, "0") & " " & lvTekst.TEKST(71, TEKSTENDETECT, "0") & " " & dgvMonstersAanmelden.Rows(liIndex).Cells("Monstercode").Value

            Dim lsBron As String = "|"
            Dim lsRuimteMonster As String = "|"
            Dim lsMonsterGevonden As String = ""
            Dim lsMonsternemer As String = "|"
            Dim lsDatumMonsterNemen As String = ""
            Dim lsTijdMonsterNemen As String = ""
            Dim lsBarCode As String = ""
            Dim lsActieveMeting As String = ""
            Dim lsVerpak As String = ""
            Dim lsBemonsterdVolume As String = ""
            Dim lsOmschrijvingmateriaal As String = "|"

            Dim lsZoekMonster As String = dgvMonstersAanmelden.Rows(liIndex).Cells("Monstercode").Value
            ' A Nothing cell value becomes "", so the lookup below is skipped.
            If IsNothing(lsZoekMonster) Then lsZoekMonster = ""

            ' The detail labels are cleared first, so a row without a sample code shows none of
            ' the previous row's details.
            lblExtraInformatie1.Text = ""
            lblExtraInformatie2.Text = ""

            If lsZoekMonster <> "" Then

                Dim lsType2 As String = ""
                Dim lsOpmerkingen As String = ""

                ' Uses the same positional binding as the ComboBox handler: lsType2 gets field 7,
                ' and lsMonsterGevonden gets the type text.
                Call GetExtraInformatie(lsZoekMonster, liMonsterIndex, lsBron, lsRuimteMonster, lsMonsternemer, lsOmschrijvingmateriaal, lsMonsterGevonden, lsDatumMonsterNemen, lsTijdMonsterNemen, lsBarCode, lsActieveMeting, lsVerpak, lsBemonsterdVolume, lsType2, lsOpmerkingen)

                lblExtraInformatie.Text = lvTekst.TEKST(70, TEKSTENDETECT, "0")
                If lsZoekMonster <> "" And lsType2 <> "" Then
                    lblExtraInformatie.Text = lvTekst.TEKST(70, TEKSTENDETECT, "0") & " " & lvTekst.TEKST(71, TEKSTENDETECT, "0") & " " & lsZoekMonster & " (" & lsType2 & ")"
                ElseIf lsZoekMonster <> "" Then
                    lblExtraInformatie.Text = lvTekst.TEKST(70, TEKSTENDETECT, "0") & " " & lvTekst.TEKST(71, TEKSTENDETECT, "0") & " " & lsZoekMonster
                End If
                Dim lsString As String = "|"


                If lsType2 <> "" Then lsString = lsString & lvTekst.TEKST(73, TEKSTENDETECT, "0") & " " & lsType2 & "|"
                If lsDatumMonsterNemen <> "" Or lsTijdMonsterNemen <> "" Then lsString = lsString & lvTekst.TEKST(74, TEKSTENDETECT, "0") & " " & Trim(lsDatumMonsterNemen & " " & lsTijdMonsterNemen) & "|"

                If lsBarCode <> "" Then lsString = lsString & lvTekst.TEKST(75, TEKSTENDETECT, "0") & lsBarCode & "|"
                If Replace(lsOmschrijvingmateriaal, "|", "") <> "" Then lsString = lsString & lvTekst.TEKST(76, TEKSTENDETECT, "0") & " " & OpmaakPipe(lsOmschrijvingmateriaal) & "|"
                lblExtraInformatie1.Text = OpmaakPipe(lsString)
                lsString = "|"

                If lsVerpak <> "" Then lsString = lsString & lvTekst.TEKST(77, TEKSTENDETECT, "0") & " " & lsVerpak & "|"
                If lsBemonsterdVolume <> "" Then lsString = lsString & lvTekst.TEKST(79, TEKSTENDETECT, "0") & " " & lsBemonsterdVolume & "|"
                lblExtraInformatie2.Text = OpmaakPipe(lsString)

            End If

            ' The package label is refilled from the row's AnalysePakket cell, independently of
            ' the sample lookup above.
            lblPakketSamenstelling.Text = ""
            If dgvMonstersAanmelden.Rows(liIndex).Cells("AnalysePakket").Value <> "" Then
                Dim lsPakketCode As String = ""
                Dim lsSamenstelling As String = ""
                Call ZoekPakketSamenstelling(dgvMonstersAanmelden.Rows(liIndex).Cells("AnalysePakket").Value, lsPakketCode, lsSamenstelling)
                lblPakketSamenstelling.Text = ""
                If lsSamenstelling <> "" Then lblPakketSamenstelling.Text = lvTekst.TEKST(80, TEKSTENDETECT, "0") & " " & lsSamenstelling
            End If
        End If
        ' Recorded on every call, including calls where nothing was refreshed.
        liLastRowSelected = dgvMonstersAanmelden.CurrentRow.Index
    End Sub

    ''' <summary>
    ''' Fills the outputs from the sample record whose field 4 equals lsMonsterCode, ignoring case.
    ''' The loop does not stop at the first match, so with duplicate codes the last record's scalar
    ''' fields win, while the pipe lists gather sources from every match. With no match or a zero
    ''' count, each output keeps the value the caller passed in.
    ''' </summary>
    Public Sub GetExtraInformatie(ByVal lsMonsterCode As String, ByRef liIndex As Integer, ByRef lsBron As String, ByRef lsRuimte As String, ByRef lsMonsternemer As String, ByRef lsMateriaal As String, ByRef lsType As String, ByRef lsDatumMonstername As String, ByRef lsTijdMonstername As String, ByRef lsBarcode As String, ByRef lsActieveMeting As String, ByRef lsVerpakking As String, ByRef lsBemonsterdVolume As String, ByRef lsOmschrijvingmateriaal As String, ByRef lsOpmerkingen As String)

        If liNrBeschikbareMonsters > 0 Then
            For i As Integer = 1 To liNrBeschikbareMonsters
                If GetField(lsBeschikbareMonsters(i), 4).ToLower = lsMonsterCode.ToLower Then
                    ' Field 2 is converted implicitly to Integer and becomes the key that links
                    ' sources through their field 38.
                    liIndex = GetField(lsBeschikbareMonsters(i), 2)
                    lsType = GetField(lsBeschikbareMonsters(i), 3)
                    ' lsType briefly holds raw field 3 and is then replaced by its text from
                    ' TypeMonsterCodeToTekst.
                    lsType = gsRALVORIAAlgemeen.TypeMonsterCodeToTekst(GetField(lsBeschikbareMonsters(i), 3))
                    lsDatumMonstername = GetField(lsBeschikbareMonsters(i), 13)
                    lsTijdMonstername = GetField(lsBeschikbareMonsters(i), 14)
                    lsBarcode = GetField(lsBeschikbareMonsters(i), 15)
                    lsActieveMeting = GetField(lsBeschikbareMonsters(i), 17)
                    lsVerpakking = GetField(lsBeschikbareMonsters(i), 16)
                    lsBemonsterdVolume = GetField(lsBeschikbareMonsters(i), 18)
                    lsOmschrijvingmateriaal = GetField(lsBeschikbareMonsters(i), 7)
                    lsOpmerkingen = GetField(lsBeschikbareMonsters(i), 8)
                    Dim lsRuimte2 As String = ""
                    ' Order in the list matters. A record starting "1|" sets the current room from
                    ' its field 2, and each later "2|" record whose field 38 equals liIndex is
                    ' attributed to that room. Linked sources that come before any "1|" record add
                    ' an empty room.
                    If liNrRuimteBronnen > 0 Then
                        For j As Integer = 1 To liNrRuimteBronnen
                            If lsRuimteBronnen(j).StartsWith("2|") Then
                                If GetField(lsRuimteBronnen(j), 38) = liIndex Then
                                    ' A value is appended only when "|value|" is not already in
                                    ' the list, compared without case, and it is appended in its
                                    ' original case. Example: lsBron "|" with sources A, a, B
                                    ' becomes "|A|", stays "|A|", then becomes "|A|B|".
                                    If lsBron.ToLower.IndexOf("|" & GetField(lsRuimteBronnen(j).ToLower, 2) & "|") = -1 Then lsBron = lsBron & GetField(lsRuimteBronnen(j), 2) & "|"
                                    If lsMonsternemer.ToLower.IndexOf("|" & GetField(lsRuimteBronnen(j).ToLower, 6) & "|") = -1 Then lsMonsternemer = lsMonsternemer & GetField(lsRuimteBronnen(j), 6) & "|"
                                    ' Empty materials are skipped, but an empty room is not:
                                    ' starting from "|", the first one is appended as "||" and
                                    ' later ones are then found and skipped.
                                    If GetField(lsRuimteBronnen(j).ToLower, 16) <> "" And lsMateriaal.ToLower.IndexOf("|" & GetField(lsRuimteBronnen(j).ToLower, 16) & "|") = -1 Then lsMateriaal = lsMateriaal & GetField(lsRuimteBronnen(j), 16) & "|"
                                    If lsRuimte.ToLower.IndexOf("|" & lsRuimte2.ToLower & "|") = -1 Then lsRuimte = lsRuimte & lsRuimte2 & "|"
                                End If
                            ElseIf lsRuimteBronnen(j).StartsWith("1|") Then
                                lsRuimte2 = GetField(lsRuimteBronnen(j), 2)
                            End If
                        Next
                    End If
                End If
            Next
        End If
    End Sub

End Class
