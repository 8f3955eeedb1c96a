Imports System.IO

Partial Public Class frmLabOpdracht
    Inherits System.Windows.Forms.Form

    Public Structure OpdrachtResult
        Dim Result As String
        Dim Bestandsnaam As String
        Dim BestandsLocatie As String
        Dim Status As String
        Dim DatumOpdracht As String
        Dim IDOpdracht As String
        Dim Klantcode As String
        Dim Monsters As String
        Dim MonstersIndexen As String
        Dim Laboratorium As String
        Dim MeldingCommMap As String
        Dim CommunicatiemapLaboratorium As String
        Dim MonstersRuw As String
    End Structure

    ''' <summary>
    ''' Checks the mandatory (*) fields of the general tab: laboratorium, urgentie and contact
    ''' person. With "ShowMessage" the first missing field is reported and gets the focus.
    ''' </summary>
    Private Function ValideerAlgemeneTabblad(ByVal lsModus As String) As Boolean
        Dim lcControl As Control = Nothing
        Dim lsMelding As String = ""
        If cmbLaboratorium.Text.Trim = "" Then
            lcControl = cmbLaboratorium
            lsMelding = "Er is geen laboratorium geselecteerd!"
        ElseIf cmbUrgentie.Text.Trim = "" Then
            lcControl = cmbUrgentie
            lsMelding = "Er is geen urgentie aangegeven!"
        ElseIf txtContactpersoonNaam.Text.Trim = "" Then
            lcControl = txtContactpersoonNaam
            lsMelding = "Er is geen contactpersoon aangegeven!"
        End If
        If IsNothing(lcControl) Then Return True

        If lsModus = "ShowMessage" Then
            TabOpdracht.SelectedTab = tabpageAlgemeen
            MsgBox(lsMelding & " Pas dit aan en probeer opnieuw.", MsgBoxStyle.Information, lsSoftwarenaam)
            lcControl.Focus()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Offers the analyses tab and the "next" button only while the general tab is complete.
    ''' </summary>
    Private Sub SetEnabledVerplichteVeldenAlgemeen()
        Dim lbCompleet As Boolean = ValideerAlgemeneTabblad("NOMessage")
        If lbCompleet And Not TabOpdracht.TabPages.Contains(tabpageAnalyses) Then
            TabOpdracht.TabPages.Add(tabpageAnalyses)
        ElseIf Not lbCompleet And TabOpdracht.TabPages.Contains(tabpageAnalyses) Then
            TabOpdracht.TabPages.Remove(tabpageAnalyses)
        End If
        btnVolgende.Enabled = lbCompleet
    End Sub

    Private Sub VerplichteVeldenAlgemeen_TextChanged(sender As Object, e As EventArgs) Handles cmbUrgentie.TextChanged, txtContactpersoonNaam.TextChanged
        Call SetEnabledVerplichteVeldenAlgemeen()
    End Sub

    Private Sub btnVolgende_Click(sender As Object, e As EventArgs) Handles btnVolgende.Click
        If ValideerAlgemeneTabblad("ShowMessage") Then TabOpdracht.SelectedTab = tabpageAnalyses
    End Sub

    ''' <summary>
    ''' Closes without an order; FormClosing asks the user to confirm.
    ''' </summary>
    Private Sub SluitenZonderAanmaken_Click(sender As Object, e As EventArgs) Handles mnBestandSluitenZonderOpslaan.Click, tstrpAnnuleren.Click
        Close()
    End Sub

    ''' <summary>
    ''' The "X" column removes its row; RowsRemoved then shows the details of the current row.
    ''' </summary>
    Private Sub dgvMonstersAanmelden_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMonstersAanmelden.CellContentClick
        If e.RowIndex > -1 AndAlso e.ColumnIndex = ButtonDeleteRow.Index AndAlso Not dgvMonstersAanmelden.Rows(e.RowIndex).IsNewRow Then
            dgvMonstersAanmelden.Rows.RemoveAt(e.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Writes the order of the grid as XML after the laboratory's order schema (XSDOpdracht) into
    ''' lsDirProjectAlgemeen. Returns "OK" or a message; the ByRef values describe the order.
    ''' </summary>
    Private Function MaakOpdrachtXML(ByVal liLabo As Integer, ByVal lsCode As String, ByVal lsNaam As String, ByRef lsBestand As String, ByRef lsIDOpdracht As String,
                                     ByRef lsMonstersRuw As String, ByRef lsMonstersIndexen As String, ByRef lsMonstersRuwLijst As String) As String
        Dim lsXSD As String = IniFileLaboratoriums.GetString("Laboratorium" & liLabo.ToString, "XSDOpdracht", "")
        Dim loDataset As New DataSet
        Try
            loDataset.ReadXmlSchema(lsXSD)
        Catch ex As Exception
            Return "XSD validatiebestand voor opdrachten is niet te openen: " & lsXSD
        End Try

        lsIDOpdracht = Format(Now, "yyMMddHHmmss")
        lsBestand = "O_" & lsCode & "_" & lsIDOpdracht & ".xml"
        lsMonstersRuw = "|"
        lsMonstersIndexen = "|"
        lsMonstersRuwLijst = "|"

        Dim lsUrgentie As String = cmbUrgentie.Text
        For Each lsItem As String In lstUrgentiesShadow.Items
            If GetField(lsItem, 1).ToLower = cmbUrgentie.Text.ToLower Then lsUrgentie = GetField(lsItem, 2)
        Next

        Try
            Dim drRow As DataRow = loDataset.Tables("ProjectGegevens").NewRow
            AddToRowLong("IdOpdracht", CLng(lsIDOpdracht), drRow)
            AddToRow("KlantCode", lblKlantcodeValue.Text, drRow, 20)
            AddToRow("DatumLabOpdracht", lblDatumOpdrachtValue.Text, drRow, 25)
            AddToRow("DatumVerzending", Format(Now, "dd-MM-yyyy"), drRow, 25)
            AddToRow("DatumAanlevering", Format(dtpAanlevering.Value, "dd-MM-yyyy"), drRow, 25)
            AddToRow("ProjectCode", lsCode, drRow, liLengthProjectcode)
            AddToRow("ProjectNaam", lsNaam, drRow, liLengthProjectnaam)
            AddToRow("OrderNummer", txtOrdernummer.Text.Trim, drRow, 25)
            AddToRow("ReserveringsNummer", txtReserveringsnummer.Text.Trim, drRow, 25)
            AddToRow("Urgentie", lsUrgentie, drRow, 25)
            AddToRow("ContactPersoonNaam", txtContactpersoonNaam.Text.Trim, drRow, 60)
            AddToRow("ContactPersoonFunctie", txtContactpersoonFunctie.Text.Trim, drRow, 60)
            AddToRow("ContactPersoonEmail", txtContactpersoonEmail.Text.Trim, drRow, 100)
            AddToRow("ContactPersoonTelefoon", txtContactpersoonTelefoon.Text.Trim, drRow, 25)
            AddToRow("Opmerking", txtOpmerking.Text.Trim, drRow, 200)
            loDataset.Tables("ProjectGegevens").Rows.Add(drRow)
            Dim lnProject As Long = drRow.Item("ProjectGegevens_Id")

            drRow = loDataset.Tables("AnalyseMonsters").NewRow
            AddToRowLong("ProjectGegevens_Id", lnProject, drRow)
            loDataset.Tables("AnalyseMonsters").Rows.Add(drRow)
            Dim lnMonsters As Long = drRow.Item("AnalyseMonsters_Id")

            ' One AnalyseMonster per sample code, holding the packages of all its grid rows.
            For liRij As Integer = 0 To dgvMonstersAanmelden.Rows.Count - 2
                Dim lsMonster As String = CStr(dgvMonstersAanmelden.Rows(liRij).Cells("Monstercode").Value)
                lsMonstersRuwLijst &= lsMonster & "|"
                If lsMonstersRuw.ToLower.IndexOf("|" & lsMonster.ToLower & "|") > -1 Then Continue For

                Dim liIndex As Integer
                Dim lsBron As String = "|", lsRuimte As String = "|", lsMonsternemer As String = "|", lsMateriaal As String = "|"
                Dim lsType As String = "", lsDatum As String = "", lsTijd As String = "", lsBarcode As String = "", lsActief As String = ""
                Dim lsVerpakking As String = "", lsVolume As String = "", lsOmschrijving As String = "", lsEindDatum As String = "", lsEindTijd As String = ""
                Dim lsDebietStart As String = "", lsDebietEind As String = ""
                GetExtraInformatie(lsMonster, liIndex, lsBron, lsRuimte, lsMonsternemer, lsMateriaal, lsType, lsDatum, lsTijd, lsBarcode, lsActief,
                                   lsVerpakking, lsVolume, lsOmschrijving, lsEindDatum, lsEindTijd, lsDebietStart, lsDebietEind)
                lsMonstersRuw &= lsMonster & "|"
                lsMonstersIndexen &= liIndex.ToString & "|"

                drRow = loDataset.Tables("AnalyseMonster").NewRow
                AddToRowLong("AnalyseMonsters_Id", lnMonsters, drRow)
                AddToRowLong("IdAnlMons", liIndex, drRow)
                AddToRow("AnlMons", lsMonster, drRow, 20)
                AddToRow("ToepassingNaam", OpmaakPipe(lsBron), drRow, 100)
                AddToRow("MonsterNemer", OpmaakPipe(lsMonsternemer), drRow, 100)
                AddToRow("MonsterSoort", lsType, drRow, 100)
                AddToRow("Materiaal", OpmaakPipe(lsMateriaal), drRow, 100)
                AddToRow("Barcode", lsBarcode, drRow, 200)
                AddToRow("DatumMonstername", lsDatum, drRow, 20)
                AddToRow("TijdMonstername", lsTijd, drRow, 20)
                AddToRow("Verpakking", lsVerpakking, drRow, 20)
                AddToRow("BemonsterdVolume", lsVolume, drRow, 20)
                AddToRow("Opmerking", CStr(dgvMonstersAanmelden.Rows(liRij).Cells("Opmerking").Value), drRow, 200)
                loDataset.Tables("AnalyseMonster").Rows.Add(drRow)
                Dim lnMonster As Long = drRow.Item("AnalyseMonster_Id")

                drRow = loDataset.Tables("AnalysePakketten").NewRow
                AddToRowLong("AnalyseMonster_Id", lnMonster, drRow)
                loDataset.Tables("AnalysePakketten").Rows.Add(drRow)
                Dim lnPakketten As Long = drRow.Item("AnalysePakketten_Id")

                For liPakket As Integer = liRij To dgvMonstersAanmelden.Rows.Count - 2
                    If CStr(dgvMonstersAanmelden.Rows(liPakket).Cells("Monstercode").Value).ToLower = lsMonster.ToLower Then
                        Dim lsPakketCode As String = "", lsSamenstelling As String = ""
                        ZoekPakketSamenstelling(CStr(dgvMonstersAanmelden.Rows(liPakket).Cells("AnalysePakket").Value), lsPakketCode, lsSamenstelling)
                        drRow = loDataset.Tables("AnalysePakket").NewRow
                        AddToRowLong("AnalysePakketten_Id", lnPakketten, drRow)
                        AddToRow("AnalysePakketCode", lsPakketCode, drRow, 50)
                        loDataset.Tables("AnalysePakket").Rows.Add(drRow)
                    End If
                Next
            Next

            loDataset.WriteXml(lsDirProjectAlgemeen & lsBestand)
        Catch ex As Exception
            Return "Het opdrachtbestand kan niet aangemaakt worden! Fout: " & ex.Message
        End Try
        Return "OK"
    End Function

End Class
