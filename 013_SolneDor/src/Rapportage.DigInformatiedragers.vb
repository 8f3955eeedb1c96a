' Fills the invoice price list from the pipe-separated type-32 records in Opstarten.gs32Records.
' When there are none, it first creates them from a '#'-separated price string. Two lookup
' dialogs, for digital information carriers and for validation measurements, are opened modally:
' each builds its tree from the visible list box plus a parallel shadow list of record numbers, so
' keys and selection match across both. The APEX export handler checks the export folder, the
' referenced files and project validation, in that order, before calling mnExportAPEXExportSub.
' ExportTOApex makes that same call without the checks.
Imports RALVORIA.Asbestos
Imports lvs = IxdeRa
Imports aws = System.Windows.Forms

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    Public Sub FillFactuurPosten(ByVal lbCalculeerTotaalPrijs As Boolean)

        Dim lsField As String
        Dim lsFieldFactuur As String
        Dim lsWaarde As String
        Dim liRecordNr As Integer
        Dim ldTotaalPrijs As Double = 0.0
        'Vul de prijzen van de posten.
        With lstFactuurPrijzen
            .Items.Clear()
            lstFactuurPrijzenShadow.Items.Clear()

            '20171013 als giNr32Records = 0 dan geen factuur posten gevonden
            If Opstarten.giNr32Records = 0 Then
                'We zoeken of er een prijs in een csv formaat is meegegeven vooral bij ophaal formulier
                If Opstarten.gsFactuurPrijsExBTW <> "" Then
                    ' Turns the '#' separators into '|' so GetField can step through the prices by
                    ' position, just as it reads the record fields. Example: "100#250" becomes
                    ' "100|250"; fields 1 and 2 give the prices and field 3 is empty.
                    Dim lsParsingCSV As String = Opstarten.gsFactuurPrijsExBTW.Replace("#", "|")
                    Dim liCounterPrijs As Integer = 0
                    Do While True
                        liCounterPrijs += 1
                        ' The loop ends at the first empty field, so "100##250" adds only the
                        ' first price.
                        Dim lsPrijsCSV As String = GetField(lsParsingCSV, liCounterPrijs)
                        If lsPrijsCSV = "" Then Exit Do
                        ' The count was zero on entry, so the new records start at index 1; index
                        ' 0 of the array is never read by this method.
                        Opstarten.giNr32Records += 1
                        ReDim Preserve Opstarten.gs32Records(Opstarten.giNr32Records)
                        ' Builds "32|Factuurpost n|1||price|price|", so field 2 holds the label
                        ' and fields 5 and 6 both hold the price. That is the layout the display
                        ' loop below reads.
                        Opstarten.gs32Records(Opstarten.giNr32Records) = "32|Factuurpost " & liCounterPrijs & "|1||" & lsPrijsCSV & "|" & lsPrijsCSV & "|"
                    Loop
                End If
            End If

            If Opstarten.giNr32Records > 0 Then
                For liRecordNr = 1 To Opstarten.giNr32Records
                    lsField = GetField(Opstarten.gs32Records(liRecordNr), 2) ' ADVISE
                    lsFieldFactuur = GetField(Opstarten.gs32Records(liRecordNr), 6) ' PRICEEXCLUDING
                    If lsFieldFactuur <> "" Then
                        lsField = lsField & " (€ " & lsFieldFactuur & ")"
                    End If
                    ' Display text is field 2, followed by field 6 in brackets when it is not
                    ' empty. Example: "Factuurpost 1 (€ 100)".
                    .Items.Add(lsField)
                    ' The shadow list gets the record number at the same position as the visible
                    ' row, so a selected row index maps back to gs32Records.
                    lstFactuurPrijzenShadow.Items.Add(liRecordNr)


                    '20140325 Wanneer lb TRUE dan moet de totaalprijs INCL btw berekend worden.
                    If lbCalculeerTotaalPrijs = True Then
                        lsWaarde = GetField(Opstarten.gs32Records(liRecordNr), 6)
                        ' CDbl uses the current culture and throws on an empty or non-numeric
                        ' field. The exception is swallowed, so that record simply adds nothing to
                        ' the total.
                        Try
                            ldTotaalPrijs = ldTotaalPrijs + CDbl(lsWaarde)
                        Catch axc As Exception
                        End Try

                    End If


                Next liRecordNr

            End If

        End With

        ' Puts the price buttons into their view state whether or not any records were found.
        btnFactuurPrijzenAdd.Text = "Bewerken"
        btnFactuurPrijzenCalculate.Visible = False
        btnFactuurPrijzenDelete.Visible = False

        If lbCalculeerTotaalPrijs = True Then
            ' Only a positive total overwrites the excluding-VAT text box and recalculates the
            ' amounts. A zero total, such as when every price failed to parse, leaves the existing
            ' value. Example: fields "100" and "250" give 350, shown as "350.00" with the
            ' culture's decimal separator.
            If ldTotaalPrijs > 0 Then
                txtFactuurTotaalPrijsExcl.Text = Format(ldTotaalPrijs, "0.00")
                BerekenFactuurBedragen("TXT7")
            End If
        End If

    End Sub

    Private Sub lstPotentieelRisicovolMaatregelen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPotentieelRisicovolMaatregelen.SelectedIndexChanged
        SetControlsBronChange(True, 2)
    End Sub


    ''' <summary>
    ''' Both radio buttons share this handler, so one switch runs it twice: once for the button
    ''' being cleared and once for the button being set. SetControlsBronChange is therefore called
    ''' twice. When neither button is checked, the enabled state stays as it was.
    ''' </summary>
    Private Sub optPotentieelRisicovol_CheckedChanged(sender As Object, e As EventArgs) Handles optPotentieelRisicovolJa.CheckedChanged, optPotentieelRisicovolNee.CheckedChanged
        If optPotentieelRisicovolJa.Checked = True Then
            lblPotentieelRisicovolMaatregelen.Enabled = True
            lstPotentieelRisicovolMaatregelen.Enabled = True
        End If
        If optPotentieelRisicovolNee.Checked = True Then
            lblPotentieelRisicovolMaatregelen.Enabled = False
            lstPotentieelRisicovolMaatregelen.Enabled = False
        End If
        SetControlsBronChange(True, 2)
    End Sub


    Public Sub btnDigInformatiedragers_Click(sender As Object, e As EventArgs) Handles btnDigInformatiedragers.Click
        ' The cast requires a Button sender; the double-click handler below passes a dummy Button
        ' for that reason.
        Dim lButton As System.Windows.Forms.Button = CType(sender, Button)

        Dim liSelectedRecord As Integer = -1
        Dim lsAection As String = "CHANGE"

        ' With no row selected, liSelectedRecord stays -1. Otherwise it takes the record number
        ' from the shadow list at the selected index.
        If lstDigInformatiedragers.SelectedIndex > -1 Then
            liSelectedRecord = lstDigInformatiedragersSchaduw.Items(lstDigInformatiedragers.SelectedIndex)
        End If

        ' gbNietReageren is true only while the dialog object is constructed. It is cleared right
        ' after construction and again once the dialog closes.
        gbNietReageren = True
        Dim ldbDigitaleInformatiedragers As New DigitaleInformatiedragers
        gbNietReageren = False

        With ldbDigitaleInformatiedragers
            SetControlsDigitaleInformatiedragers(ldbDigitaleInformatiedragers)

            'Vul de treeview met de records
            With ldbDigitaleInformatiedragers.treeOverzicht

                .Nodes.Clear()
                ' The root node has key "N0". Every list row is added under it, so the tree has at
                ' most two levels.
                .Nodes.Add("N0", TEKST(3194))

                If lstDigInformatiedragers.Items.Count > 0 Then
                    For i = 1 To lstDigInformatiedragers.Items.Count
                        ' Child keys are "N1I" plus the shadow record number, and the text is the
                        ' visible row. Example: shadow item 7 gives key "N1I7". That key is what
                        ' the selection lookup searches for below.
                        .Nodes.Item("N0").Nodes.Add("N1I" & lstDigInformatiedragersSchaduw.Items(i - 1).ToString, lstDigInformatiedragers.Items(i - 1).ToString)
                    Next
                End If
                Dim lTreeNodes() As System.Windows.Forms.TreeNode = .Nodes.Find("N0", True)
                If lTreeNodes.Length > 0 Then
                    lTreeNodes(0).EnsureVisible()
                    lTreeNodes(0).Expand()
                End If

                .HideSelection = False
                'Ga bij de selectie, de geselecteerde record opzoeken en tonen.


                If liSelectedRecord > -1 Then
                    If lstDigInformatiedragers.SelectedIndex > -1 Then
                        lTreeNodes = .Nodes.Find("N1I" & lstDigInformatiedragersSchaduw.Items(lstDigInformatiedragers.SelectedIndex).ToString, True)
                        If lTreeNodes.Length > 0 Then
                            .SelectedNode = lTreeNodes(0)
                            lTreeNodes(0).EnsureVisible()
                            lTreeNodes(0).Expand()
                        End If
                    End If
                Else
                    'Selecteer het eerste item onder de hoofdnode (indien aanwezig)
                    If .Nodes(0).Nodes.Count > 0 Then
                        Dim lNodeShow As TreeNode = .Nodes(0).Nodes(0)
                        .SelectedNode = lNodeShow
                        lNodeShow.EnsureVisible()
                        lNodeShow.Expand()
                    End If
                End If
            End With

            ' The index is -1 when no screen is chosen; the dialog then keeps its own size and
            ' start position.
            Dim li As Integer = gsRALVORIAGeneral.StartUpPositionFormGetIndex(Me)
            ldbDigitaleInformatiedragers.StartupScreenIndex = li
            If li > -1 Then
                Dim lsize As Size = gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen
                ' Sizes the dialog to 80% of the smallest screen, placed at the top-left corner of
                ' the chosen screen. Example: 1920x1080 gives 1536x864.
                ldbDigitaleInformatiedragers.Width = lsize.Width * 0.8
                ldbDigitaleInformatiedragers.Height = lsize.Height * 0.8
                ldbDigitaleInformatiedragers.StartPosition = aws.FormStartPosition.Manual
                ldbDigitaleInformatiedragers.Location = Screen.AllScreens(li).Bounds.Location
            End If


            ' ShowDialog blocks until the user closes the dialog. Only then is the flag reset and
            ' the form disposed.
            .ShowDialog()
        End With

        gbNietReageren = False

        ' Errors raised while disposing are ignored so that closing never fails.
        On Error Resume Next
        ldbDigitaleInformatiedragers.Dispose()
        ldbDigitaleInformatiedragers = Nothing
        On Error GoTo 0

    End Sub

    Private Sub lstDigInformatiedragers_DoubleClick(sender As Object, e As EventArgs) Handles lstDigInformatiedragers.DoubleClick
        ' The dummy Button lets the click handler's cast succeed, and its name mirrors the real
        ' button's.
        Dim dummy As New Button
        dummy.Name = "btnDigInformatiedragers"
        Call btnDigInformatiedragers_Click(dummy, e)
    End Sub


    Private Sub lstValidatieMetingen_DoubleClick(sender As Object, e As EventArgs) Handles lstValidatieMetingen.DoubleClick
        Dim dummy As New Button
        dummy.Name = "btnValidatiemetingen"
        Call btnValidatiemetingen_Click(dummy, e)
    End Sub
    ''' <summary>
    ''' Follows the same steps as the digital-carrier dialog, but uses the validation-measurement
    ''' lists and TEKST(3202) as the root text.
    ''' </summary>
    Public Sub btnValidatiemetingen_Click(sender As Object, e As EventArgs) Handles btnValidatiemetingen.Click

        Dim lButton As System.Windows.Forms.Button = CType(sender, Button)

        Dim liSelectedRecord As Integer = -1
        Dim lsAection As String = "CHANGE"

        If lstValidatieMetingen.SelectedIndex > -1 Then
            liSelectedRecord = lstValidatieMetingenSchaduw.Items(lstValidatieMetingen.SelectedIndex)
        End If

        gbNietReageren = True
        Dim ldbValidatieMetingen As New ValidatieMetingen
        gbNietReageren = False

        With ldbValidatieMetingen
            SetControlsValidatiemetingen(ldbValidatieMetingen)

            'Vul de treeview met de records
            With ldbValidatieMetingen.treeOverzicht

                .Nodes.Clear()
                .Nodes.Add("N0", TEKST(3202))

                If lstValidatieMetingen.Items.Count > 0 Then
                    For i = 1 To lstValidatieMetingen.Items.Count
                        .Nodes.Item("N0").Nodes.Add("N1I" & lstValidatieMetingenSchaduw.Items(i - 1).ToString, lstValidatieMetingen.Items(i - 1).ToString)
                    Next
                End If
                Dim lTreeNodes() As System.Windows.Forms.TreeNode = .Nodes.Find("N0", True)
                If lTreeNodes.Length > 0 Then
                    lTreeNodes(0).EnsureVisible()
                    lTreeNodes(0).Expand()
                End If

                .HideSelection = False
                'Ga bij de selectie, de geselecteerde record opzoeken en tonen.


                If liSelectedRecord > -1 Then
                    If lstValidatieMetingen.SelectedIndex > -1 Then
                        lTreeNodes = .Nodes.Find("N1I" & lstValidatieMetingenSchaduw.Items(lstValidatieMetingen.SelectedIndex).ToString, True)
                        If lTreeNodes.Length > 0 Then
                            .SelectedNode = lTreeNodes(0)
                            lTreeNodes(0).EnsureVisible()
                            lTreeNodes(0).Expand()
                        End If
                    End If
                Else
                    'Selecteer het eerste item onder de hoofdnode (indien aanwezig)
                    If .Nodes(0).Nodes.Count > 0 Then
                        Dim lNodeShow As TreeNode = .Nodes(0).Nodes(0)
                        .SelectedNode = lNodeShow
                        lNodeShow.EnsureVisible()
                        lNodeShow.Expand()
                    End If
                End If
            End With

            Dim li As Integer = gsRALVORIAGeneral.StartUpPositionFormGetIndex(Me)
            ldbValidatieMetingen.StartupScreenIndex = li
            If li > -1 Then
                Dim lsize As Size = gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen
                ldbValidatieMetingen.Width = lsize.Width * 0.8
                ldbValidatieMetingen.Height = lsize.Height * 0.8
                ldbValidatieMetingen.StartPosition = aws.FormStartPosition.Manual
                ldbValidatieMetingen.Location = Screen.AllScreens(li).Bounds.Location
            End If

            .ShowDialog()
        End With

        gbNietReageren = False

        On Error Resume Next
        ldbValidatieMetingen.Dispose()
        ldbValidatieMetingen = Nothing
        On Error GoTo 0

    End Sub
    ''' <summary>
    ''' Both menu items share this handler. The sender's Name is passed on, late-bound, so the
    ''' export can tell which item was used.
    ''' </summary>
    Private Sub mnExportAPEXGeneral(sender As Object, e As EventArgs) Handles mnExportAPEXExport.Click, mnExportAPEXExportSent.Click

        ' Flag "2" blocks the export: the menu is disabled and the flag is reset to "0" before
        ' leaving.
        If gsFlagAPEX = "2" Then
            MsgBox(TEKST(3251), MsgBoxStyle.Exclamation, gsSoftwareNaam)
            mnExportAPEX.Enabled = False
            gsFlagAPEX = "0"
            Exit Sub
        End If
        '20210714 start

        If IsNothing(Opstarten.gsDirExportAPEX) = True OrElse Opstarten.gsDirExportAPEX.Trim = "" Then
            MsgBox(TEKST(3252), MsgBoxStyle.Exclamation, gsSoftwareNaam)
            Exit Sub
        End If

        ' A missing folder is created. Any creation error is swallowed and the folder is checked
        ' again, so the second check is what decides.
        If IO.Directory.Exists(Opstarten.gsDirExportAPEX) = False Then
            Try
                IO.Directory.CreateDirectory(Opstarten.gsDirExportAPEX)
            Catch ex As Exception
            End Try
            If IO.Directory.Exists(Opstarten.gsDirExportAPEX) = False Then
                MsgBox(TEKST(3252), MsgBoxStyle.Exclamation, gsSoftwareNaam)
                Exit Sub
            End If
        End If

        ' Export and project folders are compared after ProperPath, trimming and upper-casing, so
        ' paths that differ only in case still count as the same folder.
        If ProperPath(Opstarten.gsDirExportAPEX).Trim.ToUpper = ProperPath(Opstarten.gsDirProject).Trim.ToUpper Then
            MessageBox.Show(TEKST(3255), gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        '20210714 einde

        'Controleer de foto's en de metingen op bestaan
        Dim lsFilename As String = ""

        'Foto's/certificaten
        For Each lsRecord As String In gs10Records
            ' Empty or Nothing entries, such as unused array slots, are skipped. Field 3 holds the
            ' file name and field 4 is shown in the message.
            If String.IsNullOrEmpty(lsRecord) = False Then
                lsFilename = gsRALVORIAGeneral.GetField(lsRecord, 3)
                If String.IsNullOrEmpty(lsFilename) = False Then
                    '20190527 start
                    If IO.File.Exists("\\?\" & gsDirProject & gsProjnaam & "\" & lsFilename) = False Then
                        '20190527 einde
                        MsgBox("het bestand: " & lsFilename & " [" & gsRALVORIAGeneral.GetField(lsRecord, 4) & " ] is niet aan getroffen in de project folder. De export kan niet worden uitgevoerd.")
                        Exit Sub
                    End If
                End If
            End If
        Next

        'Metingen
        For Each lsRecord As String In gsDeskresearchRecords
            If String.IsNullOrEmpty(lsRecord) = False Then
                ' Measurement records keep their file name in field 5 instead of field 3.
                lsFilename = gsRALVORIAGeneral.GetField(lsRecord, 5)
                If String.IsNullOrEmpty(lsFilename) = False Then
                    '20190527 start
                    If IO.File.Exists("\\?\" & gsDirProject & gsProjnaam & "\" & lsFilename) = False Then
                        '20190527 einde
                        MsgBox("het bestand: " & lsFilename & " [" & gsRALVORIAGeneral.GetField(lsRecord, 4) & " ] is niet aan getroffen in de project folder. De export kan niet worden uitgevoerd.")
                        Exit Sub
                    End If
                End If
            End If
        Next

        ' The project is validated and saved only after all files are found; a failure stops the
        ' export.
        If ProjectValideerEnSlaOp("MAAKRAPPORT") = False Then Exit Sub

        Try
            Dim liNrHerstelOmschrijvingen As Integer = 0
            ' A bound of 0 creates a one-element array, and a count of 0 is passed along with it.
            Dim lsHerstelOmschrijvingen(liNrHerstelOmschrijvingen) As String
            mnExportAPEXExportSub(sender.name.ToString, liNrHerstelOmschrijvingen, lsHerstelOmschrijvingen, "", "", Nothing, True)
        Catch ex As Exception
            ' The error is shown to the user. It is written to the dump only when
            ' gbMakeDataDump is set.
            If gbMakeDataDump = True Then Opstarten.ToDump("Error mnExportAPEXGeneral=" & ex.Message.ToString)

            ' The form is re-enabled before the error is shown.
            Me.Enabled = True
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, gsSoftwareNaam)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same export as the menu, with "CompletionWizard" as the name, but skips the folder,
    ''' file and validation checks. It returns the exception message, or "" on success, and does not
    ''' show it.
    ''' </summary>
    Public Function ExportTOApex() As String
        Dim lsErr As String = ""

        Try
            Dim liNrHerstelOmschrijvingen As Integer = 0
            Dim lsHerstelOmschrijvingen(liNrHerstelOmschrijvingen) As String
            mnExportAPEXExportSub("CompletionWizard", liNrHerstelOmschrijvingen, lsHerstelOmschrijvingen, "", "", Nothing, True)
        Catch ex As Exception
            lsErr = ex.Message
            If gbMakeDataDump = True Then Opstarten.ToDump("Error mnExportAPEXGeneral=" & ex.Message.ToString)
        End Try

        Return lsErr

    End Function

End Class
