Partial Public Class frmLabOpdrachtDetect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the mandatory (*) fields of both contact persons: name, e-mail (also its form) and
    ''' telephone. With "ShowMessage" the first missing field is reported and gets the focus.
    ''' </summary>
    Private Function ValideerAlgemeneTabblad(ByVal lsModus As String) As Boolean
        Dim lcControl As Control = Nothing
        Dim liTekst As Integer
        For Each lsContact As String In {"Adm", "Tech"}
            Dim ltNaam As TextBox = Controls.Find("txt" & lsContact & "ContAchternaam", True)(0)
            Dim ltEmail As TextBox = Controls.Find("txt" & lsContact & "ContEmail", True)(0)
            Dim ltTelefoon As TextBox = Controls.Find("txt" & lsContact & "ContTelefoon", True)(0)
            If ltNaam.Text.Trim = "" Then
                lcControl = ltNaam : liTekst = 93
            ElseIf ltEmail.Text.Trim = "" Then
                lcControl = ltEmail : liTekst = 94
            ElseIf ltTelefoon.Text.Trim = "" Then
                lcControl = ltTelefoon : liTekst = 95
            ElseIf Not ltEmail.Text.Trim Like "?*@?*.?*" Then
                lcControl = ltEmail : liTekst = If(lsContact = "Adm", 97, 98)
            End If
            If Not IsNothing(lcControl) Then Exit For
        Next
        If IsNothing(lcControl) Then Return True

        If lsModus = "ShowMessage" Then
            TabOpdracht.SelectedTab = tabpageAlgemeen
            MsgBox(lvTekst.TEKST(liTekst, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
            lcControl.Focus()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Offers the analyses tab and the "next" button only while the general tab is complete.
    ''' </summary>
    Private Sub SetEnabledVerplichteVeldenAlgemeen() Handles txtAdmContAchternaam.TextChanged, txtAdmContEmail.TextChanged, txtAdmContTelefoon.TextChanged,
            txtTechContAchternaam.TextChanged, txtTechContEmail.TextChanged, txtTechContTelefoon.TextChanged
        Dim lbCompleet As Boolean = ValideerAlgemeneTabblad("NOMessage")
        If lbCompleet And Not TabOpdracht.TabPages.Contains(tabpageAnalyses) Then
            TabOpdracht.TabPages.Add(tabpageAnalyses)
        ElseIf Not lbCompleet And TabOpdracht.TabPages.Contains(tabpageAnalyses) Then
            TabOpdracht.TabPages.Remove(tabpageAnalyses)
        End If
        btnVolgende.Enabled = lbCompleet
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
    ''' Keeps the contact persons for the next order, in the keys that Load reads.
    ''' </summary>
    Private Sub SaveContactpersonenIniBestand()
        Dim lsIniFile As New iniFile(lsDirConfigBestand)
        For Each lsContact As String In {"Adm", "Tech"}
            lsIniFile.WriteString("LabopdrachtDetect", "Last" & lsContact & "ContVoorletters", Controls.Find("txt" & lsContact & "ContVoorletters", True)(0).Text.Trim)
            lsIniFile.WriteString("LabopdrachtDetect", "Last" & lsContact & "ContTussenvoegsel", Controls.Find("txt" & lsContact & "ContTussenvoegsel", True)(0).Text.Trim)
            lsIniFile.WriteString("LabopdrachtDetect", "Last" & lsContact & "ContNaam", Controls.Find("txt" & lsContact & "ContAchternaam", True)(0).Text.Trim)
            lsIniFile.WriteString("LabopdrachtDetect", "Last" & lsContact & "ContEmail", Controls.Find("txt" & lsContact & "ContEmail", True)(0).Text.Trim)
            lsIniFile.WriteString("LabopdrachtDetect", "Last" & lsContact & "ContTelefoon", Controls.Find("txt" & lsContact & "ContTelefoon", True)(0).Text.Trim)
        Next
    End Sub

    Private Function CheckLength(ByVal lsTekst As String, ByVal liLengte As Integer) As String
        Return Strings.Left(lsTekst, liLengte)
    End Function

    Private Sub ToDump(ByVal lsTekst As Object)
        Dim loDump As New CommunicatieDetect With {.DatadumpFile = lsDatadumpFile}
        loDump.ToDump(lsTekst)
    End Sub

End Class
