' When the user picks a laboratory, the form looks up that lab's settings in the laboratories INI
' file. It loads the lab's offer XML into a DataSet shaped by the lab's XSD, then fills the
' urgency combo and the analysis-package grid column, each with hidden shadow lists cleared and
' filled in step. It then rebuilds the sample grid from lstMonstersShadow, skipping samples listed
' in lsMonsterAlAangemeld, and preselects a default package per sample type. Selecting a grid row
' shows extra details that GetExtraInformatie collects from the lsBeschikbareMonsters and
' lsRuimteBronnen arrays, plus the package composition. liLastRowSelected is shared state: it must
' be reset to -1 whenever the grid is rebuilt, or the selection handler skips its refresh.
Imports System.IO
Imports System.Xml


Partial Public Class frmLabOpdracht
    Inherits System.Windows.Forms.Form

#Region "Private Attributes"

#End Region


    ''' <summary>
    ''' Runs the whole lab switch: settings lookup, offer loading, list filling and grid rebuild, in
    ''' that order, because the grid defaults depend on the packages just loaded.
    ''' </summary>
    Private Sub cmbLaboratorium_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLaboratorium.SelectedIndexChanged
        Dim lstDGVCbo As New DataGridViewComboBoxColumn
        Dim lsLaboratorium As String
        Dim lsKlantcode As String
        Dim lsAanbodVeldBestand As String
        Dim lsAanbodXSDBestand As String
        Dim lsUrgentieStandaard As String
        Dim lsSubValue2 As String
        Dim liLaboCounter As Integer
        Dim liTemp1 As Integer
        Dim liTemp2 As Integer
        Dim liTemp3 As Integer
        Dim liPos As Integer
        Dim liIndex As Integer

        ' -1 means no active lab; sections Laboratorium1, Laboratorium2 and so on are scanned in
        ' order until one's Naam matches the selection case-insensitively.
        liLaboActief = -1
        Do
            liLaboCounter = liLaboCounter + 1
            lsLaboratorium = IniFileLaboratoriums.GetString("Laboratorium" & liLaboCounter.ToString, "Naam", "")
            ' An empty Naam means the numbered sections ran out without a match, so the handler
            ' stops before touching any list and liLaboActief stays -1.
            If lsLaboratorium = "" Then
                MsgBox("Informatie voor dit lab is niet te vinden!", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            If lsLaboratorium.ToLower = cmbLaboratorium.SelectedItem.ToString.ToLower Then
                lblKlantcodeValue.Text = IniFileLaboratoriums.GetString("Laboratorium" & liLaboCounter.ToString, "Klantcode", "")
                lsAanbodBestandLaboratorium = gsRALVORIAAlgemeen.RemovePath(IniFileLaboratoriums.GetString("Laboratorium" & liLaboCounter.ToString, "Aanbodbestand", ""))
                lsAanbodXSDBestand = IniFileLaboratoriums.GetString("Laboratorium" & liLaboCounter.ToString, "XSDAanbod", "")
                lsUrgentieStandaard = IniFileLaboratoriums.GetString("Laboratorium" & liLaboCounter.ToString, "UrgentieStandaard", "")
                lsAnalyseStandaard = IniFileLaboratoriums.GetString("Laboratorium" & liLaboCounter.ToString, "AnalyseStandaard", "")
                lsAnalyseLuchtStandaard = IniFileLaboratoriums.GetString("Laboratorium" & liLaboCounter.ToString, "AnalyseLuchtStandaard", "")
                lsAnalyseKleefStandaard = IniFileLaboratoriums.GetString("Laboratorium" & liLaboCounter.ToString, "AnalyseKleefStandaard", "")
                liLaboActief = liLaboCounter
                Exit Do
            End If
        Loop

        Dim lsValue As String = ""
        Dim lsSubValue As String = ""

        Dim lsXSDFile As FileStream
        Dim lsXMLFile As FileStream
        Dim lsXSDread As XmlTextReader
        Dim lsXMLread As XmlTextReader
        Try
            ' The XML file is opened first so that the catch can close it when only the XSD open
            ' fails; if the XML open itself fails, the variable is still Nothing and nothing is
            ' closed.
            lsXMLFile = New FileStream(gsDirConfigCentral & lsAanbodBestandLaboratorium, FileMode.Open, FileAccess.Read)
            lsXSDFile = New FileStream(lsAanbodXSDBestand, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            If lsXMLFile IsNot Nothing Then lsXMLFile.Close()
            MsgBox("Validatiebestand voor aanmelden en/of het aanbodbestand is niet correct te openen! Laboratorium kan niet gebruikt worden voor aanmelden.", vbInformation, lsSoftwarenaam)
            Exit Sub
        End Try
        Dim loAanbodDataset As New DataSet()
        loAanbodDataset.Locale = System.Globalization.CultureInfo.CurrentCulture
        lsXSDread = New XmlTextReader(lsXSDFile)
        Try
            ' The schema is read before any data so that ReadXml fills the tables and column types
            ' the XSD defines; the tables looked up by name below (Urgentie, Analysepakket,
            ' Samenstellingen, Samenstelling) come from it.
            loAanbodDataset.ReadXmlSchema(lsXSDread)
        Catch ex As Exception
            MsgBox("Definitiebestand voor Aanbod is niet correct te openen! Laboratorium kan niet gebruikt worden voor aanmelden.", vbInformation, lsSoftwarenaam)
            lsXSDread.Close()
            lsXSDFile.Close()
            lsXMLFile.Close()
            Exit Sub
        End Try
        lsXSDread.Close()
        lsXSDFile.Close()

        For Each loDatasetItem In loAanbodDataset.Tables
            loDatasetItem.BeginLoadData()
        Next

        lsXMLread = New XmlTextReader(lsXMLFile)
        ' With no resolver, external resources referenced from the offer file are not fetched
        ' while reading.
        lsXMLread.XmlResolver = Nothing
        Try
            loAanbodDataset.ReadXml(lsXMLread)
        Catch ex As Exception
            MsgBox("Aanbodbestand is niet correct te openen! Laboratorium kan niet gebruikt worden voor aanmelden.", vbInformation, lsSoftwarenaam)
            Exit Sub
        Finally
            ' The Finally closes the reader and stream on both the success path and the Exit Sub
            ' in the catch.
            lsXMLread.Close()
            lsXMLFile.Close()
        End Try

        For Each loDatasetItem In loAanbodDataset.Tables
            loDatasetItem.EndLoadData()
        Next

        cmbUrgentie.Items.Clear()
        lstUrgentiesShadow.Items.Clear()
        'Vullen Urgentie
        Dim loTable As DataTable = loAanbodDataset.Tables("Urgentie")
        For Each drUrgentie As Object In loTable.Rows
            lsValue = ""
            lsSubValue = ""
            Try
                lsValue = drUrgentie("UrgentieOmschrijving").ToString
                lsSubValue = drUrgentie("UrgentieCode").ToString
            Catch ex As Exception
            End Try

            If lsValue <> "" And lsSubValue <> "" Then
                cmbUrgentie.Items.Add(lsValue)
                ' The combo and shadow list are cleared and added to together, so item i of
                ' cmbUrgentie pairs with the "description|code" entry i of lstUrgentiesShadow.
                lstUrgentiesShadow.Items.Add(lsValue & "|" & lsSubValue)
            End If
        Next

        ' The package column's item list is replaced with this lab's packages, so cells keep only
        ' values the new lab offers.
        lstDGVCbo = Me.dgvMonstersAanmelden.Columns("AnalysePakket")

        liNrValuesAanbod = 0
        ' lsValuesAanbod is used 1-based with element 0 unused; after two packages,
        ' liNrValuesAanbod is 2 and the array has indices 0 to 2 with 1 and 2 filled.
        ReDim lsValuesAanbod(liNrValuesAanbod)
        With lstDGVCbo
            .Items.Clear()
            lstPakkettenShadow.Items.Clear()
            lstPakkettenSamenstelling.Items.Clear()

            'Vullen Analysepakket en Samenstelling
            loTable = loAanbodDataset.Tables("Analysepakket")
            ' For each package, its analyses are found in two steps: Samenstellingen rows whose
            ' AnalysePakket_ID equals the package ID give a Samenstellingen_ID, and Samenstelling
            ' rows with that ID give the analysis descriptions.
            For Each drAnalysepakket As Object In loTable.Rows
                liTemp1 = -1
                lsValue = ""
                lsSubValue = ""
                ' Starting with "|" and appending "name|" keeps every entry wrapped in pipes, so
                ' an IndexOf on "|name|" tests membership without matching part of another name;
                ' after A and B the value is "|A|B|", and a second "a" is found and skipped.
                Dim lsValue2 As String = "|"
                Try
                    liTemp1 = drAnalysepakket("AnalysePakket_ID")
                    lsValue = drAnalysepakket("AnalysePakketOmschrijving").ToString
                    lsSubValue = drAnalysepakket("AnalysePakketCode").ToString
                Catch ex As Exception
                End Try
                lsValue = lsValue.Trim
                lsSubValue = lsSubValue.Trim
                If lsValue <> "" And lsSubValue <> "" Then
                    ' If the package ID could not be read, liTemp1 stays -1 and the package is
                    ' still listed, only without a composition.
                    If liTemp1 > -1 Then
                        'Zoek Pakketsamenstelling
                        Dim loSamenstellingenTable As DataTable = loAanbodDataset.Tables("Samenstellingen")
                        For Each drSamenstellingen As Object In loSamenstellingenTable.Rows
                            ' Both IDs are reset to -1 before each read, so a failed read cannot
                            ' leave a previous row's ID behind to match.
                            liTemp3 = -1
                            liTemp2 = -1
                            Try
                                liTemp3 = drSamenstellingen("Samenstellingen_ID")
                                liTemp2 = drSamenstellingen("AnalysePakket_ID").ToString
                            Catch ex As Exception
                            End Try
                            If liTemp2 = liTemp1 Then
                                Dim loSamenstellingTable As DataTable = loAanbodDataset.Tables("Samenstelling")
                                For Each drSamenstelling As Object In loSamenstellingTable.Rows
                                    liTemp2 = -1
                                    lsSubValue2 = ""
                                    Try
                                        liTemp2 = drSamenstelling("Samenstellingen_ID")
                                        lsSubValue2 = drSamenstelling("AnalyseOmschrijving").ToString
                                    Catch ex As Exception

                                    End Try
                                    ' -1 or an empty description means the row could not be read,
                                    ' so it adds nothing.
                                    If liTemp2 > -1 And Not lsSubValue2 = "" Then
                                        '08-11-2023
                                        '09-9-2024
                                        If liTemp2 = liTemp3 Then
                                            If lsValue2.ToLower.IndexOf("|" & lsSubValue2.ToLower & "|") = -1 Then
                                                lsValue2 = lsValue2 & lsSubValue2 & "|"
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                    ' The column items, lsValuesAanbod, lstPakkettenShadow and
                    ' lstPakkettenSamenstelling grow together, so their positions line up (array
                    ' position n+1 for list index n).
                    .Items.Add(lsValue)
                    liNrValuesAanbod += 1
                    ReDim Preserve lsValuesAanbod(liNrValuesAanbod)
                    lsValuesAanbod(liNrValuesAanbod) = lsValue
                    lstPakkettenShadow.Items.Add(lsSubValue)
                    lsValue2 = OpmaakPipe(lsValue2)
                    ' Each composition entry holds "description|code|" followed by the formatted
                    ' analysis list.
                    lstPakkettenSamenstelling.Items.Add(lsValue & "|" & lsSubValue & "|" & OpmaakPipe(lsValue2))
                End If
            Next
        End With

        '21-7-2024
        cmbUrgentie.Text = lsUrgentieStandaard

        ' Rows are rebuilt from scratch for the new lab, so earlier package choices in the grid
        ' are dropped.
        dgvMonstersAanmelden.Rows.Clear()
        If lstMonstersShadow.Items.Count > 0 Then
            liTemp2 = 0
            ' A first pass counts the samples not yet registered so that all rows can be added in
            ' one call; the second pass fills them in the same order. With 5 shadow entries of
            ' which 2 are registered, 3 rows are added and filled at indices 0 to 2.
            For liPos = 1 To lstMonstersShadow.Items.Count
                lsValue = GetField(lstMonstersShadow.Items.Item(liPos - 1).ToString, 3)
                ' lsMonsterAlAangemeld is matched as a pipe-delimited list; wrapping the code in
                ' pipes keeps "M1" from matching inside "|M12|".
                If lsMonsterAlAangemeld.ToLower.IndexOf("|" & lsValue.ToLower & "|") = -1 Then
                    liTemp2 = liTemp2 + 1
                End If
            Next
            If liTemp2 > 0 Then
                dgvMonstersAanmelden.Rows.Add(liTemp2)
            End If

            liTemp2 = 0
            For liPos = 1 To lstMonstersShadow.Items.Count
                lsValue = GetField(lstMonstersShadow.Items.Item(liPos - 1).ToString, 3)
                If lsMonsterAlAangemeld.ToLower.IndexOf("|" & lsValue.ToLower & "|") = -1 Then
                    liTemp2 = liTemp2 + 1
                    dgvMonstersAanmelden.Rows(liTemp2 - 1).Cells(Monstercode.Index).Value = lsValue
                    ' The Type cell read just below is read after this call has run for the new
                    ' row.
                    DGVHandleComboBox_SelectedIndexChanged(sender, e, lsValue, liTemp2 - 1)

                    '24-10-2020
                    '15-04-2021
                    lsSubValue = ""
                    Try
                        ' An empty Type cell makes ToString throw; the catch leaves lsSubValue
                        ' empty, so the sample falls to the general default.
                        lsSubValue = dgvMonstersAanmelden.Rows(liTemp2 - 1).Cells([Type].Index).Value.ToString
                    Catch ex As Exception
                    End Try
                    Dim blAnalyse As Boolean = False
                    ' A default package is written only if this lab offers it: kleefmonster uses
                    ' lsAnalyseKleefStandaard, luchtmonster uses lsAnalyseLuchtStandaard, any
                    ' other type uses lsAnalyseStandaard, all compared case-insensitively with the
                    ' loaded package names.
                    If liNrValuesAanbod > 0 Then
                        For liTemp1 = 1 To liNrValuesAanbod
                            If lsSubValue.ToLower = "kleefmonster" Then
                                If lsValuesAanbod(liTemp1).ToLower = lsAnalyseKleefStandaard.ToLower Then
                                    blAnalyse = True
                                    Exit For
                                End If
                            ElseIf lsSubValue.ToLower = "luchtmonster" Then
                                If lsValuesAanbod(liTemp1).ToLower = lsAnalyseLuchtStandaard.ToLower Then
                                    blAnalyse = True
                                    Exit For
                                End If
                            Else
                                If lsValuesAanbod(liTemp1).ToLower = lsAnalyseStandaard.ToLower Then
                                    blAnalyse = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If blAnalyse Then
                        If lsSubValue.ToLower = "kleefmonster" Then
                            dgvMonstersAanmelden.Rows(liTemp2 - 1).Cells(AnalysePakket.Index).Value = lsAnalyseKleefStandaard
                        ElseIf lsSubValue.ToLower = "luchtmonster" Then
                            dgvMonstersAanmelden.Rows(liTemp2 - 1).Cells(AnalysePakket.Index).Value = lsAnalyseLuchtStandaard
                        Else
                            dgvMonstersAanmelden.Rows(liTemp2 - 1).Cells(AnalysePakket.Index).Value = lsAnalyseStandaard
                        End If
                    End If
                End If
            Next
        End If

        '06-11-2017
        liLastRowSelected = -1
        ' Because liLastRowSelected was just set to -1, this call cannot take the same-row
        ' shortcut and refreshes the detail labels for the new rows.
        dgvMonstersAanmelden_SelectionChanged(sender, e)

        '22-11-2019
        IniFileLaboratoriums.WriteString("General", "LastSelected", cmbLaboratorium.SelectedItem.ToString.ToLower)

        Call SetEnabledVerplichteVeldenAlgemeen()
    End Sub

    ''' <summary>
    ''' After rows are deleted, the remembered row is cleared and the current cell is moved to
    ''' column 1 of the first row, so the detail labels are rebuilt for a row that still exists.
    ''' </summary>
    Private Sub dgvMonstersAanmelden_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles dgvMonstersAanmelden.RowsRemoved
        liLastRowSelected = -1
        If IsNothing(dgvMonstersAanmelden.CurrentCell) Then
            Exit Sub
        End If
        dgvMonstersAanmelden.CurrentCell = Me.dgvMonstersAanmelden(1, 0)
        dgvMonstersAanmelden_SelectionChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Shows details for the current row; the liLastRowSelected check skips the work when the event
    ''' fires again for the row already shown.
    ''' </summary>
    Private Sub dgvMonstersAanmelden_SelectionChanged(sender As Object, e As EventArgs) Handles dgvMonstersAanmelden.SelectionChanged
        Dim liRowCounter As Integer
        Dim lsPakketOmschrijving As String
        Dim lsPakketSamenstelling As String
        Dim liIndex As Integer

        If IsNothing(dgvMonstersAanmelden.CurrentRow) Then
            Exit Sub
        End If

        liRowCounter = dgvMonstersAanmelden.CurrentRow.Index

        If liRowCounter = liLastRowSelected Then
            Exit Sub
        End If
        ' The heading starts plain and gains the sample code, and later the material text, as they
        ' turn out to be available.
        lblExtraInformatie.Text = "Extra informatie"

        'Type Monster
        If dgvMonstersAanmelden.Rows(liRowCounter).Cells("Monstercode").Value <> "" Then
            lblExtraInformatie.Text = "Extra informatie voor monster: " & dgvMonstersAanmelden.Rows(liRowCounter).Cells("Monstercode").Value
        End If

        ' Values starting with "|" are lists that GetExtraInformatie appends to with duplicate
        ' checks; the others receive single values.
        Dim lsBron As String = "|"
        Dim lsRuimte As String = "|"
        Dim lsType As String = ""
        Dim lsMonsternemer As String = "|"
        Dim lsDatumMonstername As String = ""
        Dim lsTijdMonstername As String = ""
        Dim lsEindDatum As String = ""
        Dim lsEindTijd As String = ""
        Dim lsBarcode As String = ""
        Dim lsActieveMeting As String = ""
        Dim lsVerpakking As String = ""
        Dim lsBemonsterdVolume As String = ""
        Dim lsMateriaal As String = "|"

        Dim lsMonsterCode As String = dgvMonstersAanmelden.Rows(liRowCounter).Cells("Monstercode").Value
        ' A new or empty row gives Nothing, which is turned into "" so the string tests below
        ' work.
        If IsNothing(lsMonsterCode) Then
            lsMonsterCode = ""
        End If

        lblExtraInformatie1.Text = ""
        lblExtraInformatie2.Text = ""

        Dim lsDebietStart As String = ""
        Dim lsDebietEind As String = ""
        If Not lsMonsterCode = "" Then
            Dim lsOmschrijvingmateriaal As String = ""
            ' The call fills the ByRef values; when no available-sample record matches the code,
            ' they keep the starting values set above.
            Call GetExtraInformatie(lsMonsterCode, liIndex, lsBron, lsRuimte, lsMonsternemer, lsMateriaal, lsType, lsDatumMonstername, lsTijdMonstername, lsBarcode,
                                    lsActieveMeting, lsVerpakking, lsBemonsterdVolume, lsOmschrijvingmateriaal, lsEindDatum, lsEindTijd, lsDebietStart, lsDebietEind)

            lblExtraInformatie.Text = "Extra informatie"
            If Not lsMonsterCode = "" And Not lsOmschrijvingmateriaal = "" Then
                lblExtraInformatie.Text = "Extra informatie voor monster: " & lsMonsterCode & " (" & lsOmschrijvingmateriaal & ")"
            ElseIf Not lsMonsterCode = "" Then
                lblExtraInformatie.Text = "Extra informatie voor monster: " & lsMonsterCode
            End If
            ' Each detail is added as "text|" after a leading "|", so the labels receive a
            ' pipe-delimited list of only the details that have values.
            Dim lsValue As String = "|"
            If Not lsOmschrijvingmateriaal = "" Then
                lsValue = lsValue & "Omschrijving/materiaal monster: " & lsOmschrijvingmateriaal & "|"
            End If
            If Not lsDatumMonstername = "" Or Not lsTijdMonstername = "" Then
                lsValue = lsValue & "tijdstip monstername: " & Trim(lsDatumMonstername & " " & lsTijdMonstername) & "|"
            End If
            If Not lsEindDatum = "" Or Not lsEindTijd = "" Then
                lsValue = lsValue & "tijdstip einde monstername: " & Trim(lsEindDatum & " " & lsEindTijd) & "|"
            End If
            If Not lsBarcode = "" Then
                lsValue = lsValue & "barcode:" & lsBarcode & "|"
            End If
            ' lsMateriaal starts as "|", so removing all pipes shows whether any material was
            ' collected at all.
            If Not Replace(lsMateriaal, "|", "") = "" Then
                lsValue = lsValue & "materiaal bron: " & OpmaakPipe(lsMateriaal) & "|"
            End If
            lblExtraInformatie1.Text = OpmaakPipe(lsValue)

            lsValue = "|"
            If Not lsVerpakking = "" Then
                lsValue = lsValue & "verpakking: " & lsVerpakking & "|"
            End If
            If Not lsDebietStart = "" Or Not lsDebietEind = "" Then
                lsValue = lsValue & "debiet: " & lsDebietStart & "-" & lsDebietEind & "|"
            End If
            If Not lsBemonsterdVolume = "" Then
                lsValue = lsValue & "bemonsterd volume: " & lsBemonsterdVolume & "|"
            End If
            lblExtraInformatie2.Text = OpmaakPipe(lsValue)
        End If

        lblPakketSamenstelling.Text = ""
        ' The composition label is filled only when the row has a package chosen; it is cleared
        ' first so an earlier row's text does not stay.
        If dgvMonstersAanmelden.Rows(liRowCounter).Cells("AnalysePakket").Value <> "" Then
            Call ZoekPakketSamenstelling(dgvMonstersAanmelden.Rows(liRowCounter).Cells("AnalysePakket").Value, lsPakketOmschrijving, lsPakketSamenstelling)
            lblPakketSamenstelling.Text = ""
            If lsPakketSamenstelling <> "" Then
                lblPakketSamenstelling.Text = "Pakketsamenstelling: " & lsPakketSamenstelling
            End If
        End If
        ' The row is remembered only after all labels are set, so an early exit above leaves the
        ' previous row remembered.
        liLastRowSelected = dgvMonstersAanmelden.CurrentRow.Index

    End Sub

    ''' <summary>
    ''' Scans the available-sample records for one whose field 4 equals the code case-insensitively
    ''' and fills the ByRef values from fixed field positions. Each match overwrites liIndex, but
    ''' only a call entering with lsType empty fills the other details, and after the first match
    ''' sets lsType, later matches leave them as they are. Bron, Monsternemer, Materiaal and Ruimte
    ''' are appended to rather than replaced, so callers start them as "|".
    ''' </summary>
    Public Sub GetExtraInformatie(lsMonsterCode As String, ByRef liIndex As Integer, ByRef lsBron As String, ByRef lsRuimte As String, ByRef lsMonsternemer As String,
                                  ByRef lsMateriaal As String, ByRef lsType As String, ByRef lsDatumMonstername As String, ByRef lsTijdMonstername As String,
                                  ByRef lsBarcode As String, ByRef lsActieveMeting As String, ByRef lsVerpakking As String, ByRef lsBemonsterdVolume As String,
                                  ByRef lsOmschrijvingmateriaal As String, ByRef lsDatumMonsternameEinde As String, ByRef lsTijdMonsternameEinde As String,
                                  ByRef lsDebietStart As String, ByRef lsDebietEind As String)
        Dim liPos As Integer
        Dim liTemp1 As Integer

        If liNrBeschikbareMonsters > 0 Then
            For liPos = 1 To liNrBeschikbareMonsters
                If GetField(lsBeschikbareMonsters(liPos), 4).ToLower = lsMonsterCode.ToLower Then
                    ' Field 2 is the key that links the sample to room-and-source records, which
                    ' carry it in their field 38.
                    liIndex = GetField(lsBeschikbareMonsters(liPos), 2)
                    If lsType = "" Then
                        lsType = GetField(lsBeschikbareMonsters(liPos), 3)
                        ' The raw type code read on the line above is replaced by the text that
                        ' TypeMonsterCodeToTekst returns for it.
                        lsType = gsRALVORIAAlgemeen.TypeMonsterCodeToTekst(GetField(lsBeschikbareMonsters(liPos), 3))
                        lsDatumMonstername = GetField(lsBeschikbareMonsters(liPos), 13)
                        lsTijdMonstername = GetField(lsBeschikbareMonsters(liPos), 14)

                        '02-10-2024
                        Dim lsValue As String = GetField(lsBeschikbareMonsters(liPos), 23)
                        ' Field 23 holds end date and time separated by a space; turning the space
                        ' into a pipe lets GetField take the date as field 1 and the time as field
                        ' 2.
                        lsValue = lsValue.Replace(" ", "|")
                        lsDatumMonsternameEinde = GetField(lsValue, 1)
                        lsTijdMonsternameEinde = GetField(lsValue, 2)
                        lsDebietStart = GetField(lsBeschikbareMonsters(liPos), 29)
                        lsDebietEind = GetField(lsBeschikbareMonsters(liPos), 30)

                        lsBarcode = GetField(lsBeschikbareMonsters(liPos), 15)
                        lsActieveMeting = GetField(lsBeschikbareMonsters(liPos), 17)
                        lsVerpakking = GetField(lsBeschikbareMonsters(liPos), 16)
                        lsBemonsterdVolume = GetField(lsBeschikbareMonsters(liPos), 18)
                        lsOmschrijvingmateriaal = GetField(lsBeschikbareMonsters(liPos), 7)

                        Dim lsHuidigeRuimte As String = ""
                        ' lsRuimteBronnen is read in order: a record starting with "1|" sets the
                        ' current room, and the "2|" records after it are counted as sources in
                        ' that room, so the sequence of records decides which room a source is
                        ' credited with.
                        If liNrRuimteBronnen > 0 Then
                            For liTemp1 = 1 To liNrRuimteBronnen
                                If lsRuimteBronnen(liTemp1).StartsWith("2|") Then
                                    '24-11-2017
                                    If GetField(lsRuimteBronnen(liTemp1), 38) = liIndex Then
                                        ' Candidate and existing list are compared in lower case,
                                        ' but the value is appended in its original case, so each
                                        ' bron appears once in the spelling of its first
                                        ' occurrence.
                                        If lsBron.ToLower.IndexOf("|" & GetField(lsRuimteBronnen(liTemp1).ToLower, 2) & "|") = -1 Then
                                            lsBron = lsBron & GetField(lsRuimteBronnen(liTemp1), 2) & "|"
                                        End If
                                        If lsMonsternemer.ToLower.IndexOf("|" & GetField(lsRuimteBronnen(liTemp1).ToLower, 6) & "|") = -1 Then
                                            lsMonsternemer = lsMonsternemer & GetField(lsRuimteBronnen(liTemp1), 6) & "|"
                                        End If

                                        ' Empty material fields are skipped so the list gains no
                                        ' "||" entries.
                                        If Not GetField(lsRuimteBronnen(liTemp1).ToLower, 16) = "" Then
                                            If lsMateriaal.ToLower.IndexOf("|" & GetField(lsRuimteBronnen(liTemp1).ToLower, 16) & "|") = -1 Then
                                                lsMateriaal = lsMateriaal & GetField(lsRuimteBronnen(liTemp1), 16) & "|"
                                            End If
                                        End If

                                        ' The room is the last "1|" record seen before this
                                        ' source; a source listed before any room record adds an
                                        ' empty entry.
                                        If lsRuimte.ToLower.IndexOf("|" & lsHuidigeRuimte.ToLower & "|") = -1 Then
                                            lsRuimte = lsRuimte & lsHuidigeRuimte & "|"
                                        End If
                                    End If
                                ElseIf lsRuimteBronnen(liTemp1).StartsWith("1|") Then
                                    lsHuidigeRuimte = GetField(lsRuimteBronnen(liTemp1), 2)
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        End If

    End Sub

End Class
