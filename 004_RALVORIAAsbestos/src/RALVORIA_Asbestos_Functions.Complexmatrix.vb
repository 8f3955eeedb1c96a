' Builds and refreshes the complex overview matrix. Its rows are type 3 address records, its
' columns are the source entries in FLDS, and its button cells are coloured from matching type 5
' records. A full build clears the grid, adds one frozen address column and one column per source,
' remembers each source code's column position, then fills the rows and colours the cells. The
' CHECKBUTTONS pass later reads back the row and column tags written by that build to recolour
' cells in place, so it needs a full build first; EDITBRONNAME only renames or appends source
' columns in FLDS order. The two address list boxes are refilled side by side, and the shadow list
' holds each raw record at the same index as its display text.
Imports RALVORIA.General
Imports RALVORIA.GraphicsMarkerPlus


Partial Public Class RALVORIA_Asbestos_Functions

    ''' <summary>
    ''' Data3Records, Data5Records, FLDS and KEYFLD are read from index 1 up to their counts, so
    ''' index 0 is never used. Action picks the path: CHECKBUTTONS, EDITBRONNAME, or any other value
    ''' for a full rebuild, where ADDNEWBRON differs only in leaving the list boxes alone.
    ''' lsLastRow, lsLastCol and Index5Record narrow CHECKBUTTONS to one row, one column or one type
    ''' 5 record, and lsLastRow is not changed here although it is passed ByRef.
    ''' </summary>
    Public Overridable Sub ComplexAddressesLoadFrom3Record(ByRef Nr3Records As Integer, ByRef Data3Records() As String, ByRef Nr5Records As Integer, ByRef Data5Records() As String,
                                   ByRef dgvComplexInventory As DataGridView, ByRef lstComplexAddresses As ListBox, ByRef lstComplexAddressesShadow As ListBox,
                                   ByVal Action As String, ByVal NFLDS As Integer, ByVal FLDS() As String, ByVal KEYFLD() As String, ByVal iniShowHide As iniFile, ByVal gfFontInventarisatieGrid As Drawing.Font,
                                   ByVal Nr10Records As Integer, ByVal ls10Records() As String, ByRef lsLastRow As Integer, ByVal lsLastCol As String, ByVal Index5Record As String)

        'Action = VOLLEDIG / CHECKBUTTONS / EDITBRONNAME / ADDNEWBRON

        Dim ShowHideFileName As String = iniShowHide.FileName
        Dim sModus As String = ""
        ' Strips the folder part so only the bare file name is tested; a backslash at position 0
        ' is not stripped, because the test needs an index above zero.
        If ShowHideFileName.LastIndexOf("\") > 0 Then
            ShowHideFileName = ShowHideFileName.Substring(ShowHideFileName.LastIndexOf("\") + 1)
        End If
        ' The mode string is handed to CheckValidationBronOK. A ShowHideRapportage settings file,
        ' in any letter case, selects VerplRap; otherwise the global preparation flag picks
        ' VerplWvb or VerplInv.
        If ShowHideFileName.ToLower.StartsWith("ShowHideRapportage".ToLower) = True Then
            sModus = "VerplRap"
        Else
            If gbModusVoorbereiding = True Then
                sModus = "VerplWvb"
            Else
                sModus = "VerplInv"
            End If
        End If

        ' The hidden form's label is used below as a text-measuring tool. It is disposed and
        ' recreated on every call and on every path, so all widths are measured on a fresh label.
        If Not IsNothing(gvHiddenForm) Then gvHiddenForm.Dispose()
        gvHiddenForm = New HiddenForm

        ' Maps each source code (FLDS field 37) to its column position plus one. It is filled and
        ' read only within a single full build, so CHECKBUTTONS cannot use it and relies on the
        ' column tags instead.
        Dim rEfstructuur As New System.Collections.Generic.Dictionary(Of String, Integer)
        rEfstructuur.Clear()

        If Action = "CHECKBUTTONS" Then
            'Alleen buttonnen kleuren.
            With dgvComplexInventory

                ' Column 0 is the address column, so at least one source column is needed before
                ' any cell can be coloured.
                If .Rows.Count > 0 And .Columns.Count > 1 Then
                    Dim rij = 0
                    Dim kolm = 1
                    Dim RowStart = 0
                    Dim RowEind = .Rows.Count - 1

                    ' A non-negative lsLastRow limits the pass to that single grid row; -1 means
                    ' every row.
                    Dim lastActive As Integer = -1
                    Try
                        lastActive = lsLastRow
                    Catch ex As Exception
                    End Try
                    If lastActive >= 0 Then
                        RowStart = lastActive
                        RowEind = lastActive
                    End If

                    Dim ColStart As Integer = 1
                    Dim ColEind As Integer = .Columns.Count - 1
                    ' lsLastCol arrives as text. If it does not convert, or is 0 or below, every
                    ' source column from 1 onward is checked; otherwise only that one column is.
                    ' Column 0 is never included.
                    Dim lastActiveCol As Integer = -1
                    Try
                        lastActiveCol = CInt(lsLastCol)
                    Catch ex As Exception
                    End Try

                    If lastActiveCol > 0 Then
                        ColStart = lastActiveCol
                        ColEind = lastActiveCol
                    End If

                    Dim r5Start As Integer = 1
                    Dim r5Eind As Integer = Nr5Records

                    ' Likewise, an Index5Record above 0 tests just that type 5 record; for example
                    ' "7" checks only Data5Records(7). Text that does not convert leaves -1, and
                    ' then records 1 to Nr5Records are all scanned.
                    Dim Last5Record As Integer = -1
                    Try
                        Last5Record = CInt(Index5Record)
                    Catch ex As Exception
                    End Try

                    If Last5Record > 0 Then
                        r5Start = Last5Record
                        r5Eind = Last5Record
                    End If

                    For rij = RowStart To RowEind
                        ' The first tag field of cell 0 is the Data3Records index written by the
                        ' full build as "rij|", and the first tag field of each column is its FLDS
                        ' index, so both must come from an earlier build.
                        Dim RuimteIndex As String = gsRALVORIAGeneral.GetField(.Rows(rij).Cells(0).Tag, 1)
                        For kolm = ColStart To ColEind
                            Dim BronIndex As String = gsRALVORIAGeneral.GetField(.Columns(kolm).Tag, 1)

                            ' FLDS field 50 decides the colour family: exactly "0" gives the
                            ' no-asbestos colours, and any other value gives the asbestos colours.
                            Dim AsbestosAantal As String = gsRALVORIAGeneral.GetField(FLDS(CInt(BronIndex)), 50)
                            If Nr5Records > 0 Then
                                For rij5 = r5Start To r5Eind
                                    ' A type 5 record belongs to this cell when it starts with
                                    ' "5|", then the address code from field 13 of the address
                                    ' record, then the source code from FLDS field 37, each
                                    ' followed by a pipe; address R1 and source B2 match
                                    ' "5|R1|B2|...". Exit For keeps the first match in range.
                                    ' Cells with no match keep their old look, so this pass only
                                    ' sets colours and never clears them.
                                    If Data5Records(rij5).StartsWith("5|" & gsRALVORIAGeneral.GetField(Data3Records(CInt(RuimteIndex)), 13) & "|" & gsRALVORIAGeneral.GetField(FLDS(CInt(BronIndex)), 37) & "|") = True Then
                                        Dim Button2Edit As DataGridViewButtonCell = .Rows(rij).Cells(kolm)
                                        Button2Edit.FlatStyle = FlatStyle.Flat
                                        Button2Edit.Style.BackColor = Color.Green

                                        ' When CheckValidationBronOK returns False, the cell gets
                                        ' the not-complete variant of its colour family.
                                        Dim CheckOK As Boolean = CheckValidationBronOK(Data5Records(rij5), gsRALVORIAGeneral.GetField(FLDS(CInt(BronIndex)), 37), iniShowHide, sModus, Nr10Records, ls10Records)

                                        If AsbestosAantal = "0" Then
                                            If Not CheckOK Then
                                                Button2Edit.Style.BackColor = gcColorButtonNoAsbestosNotComplete
                                            Else
                                                Button2Edit.Style.BackColor = gcColorButtonNoAsbestos
                                            End If
                                        Else
                                            If Not CheckOK Then
                                                Button2Edit.Style.BackColor = gcColorButtonAsbestosNotComplete
                                            Else
                                                Button2Edit.Style.BackColor = gcColorButtonAsbestos
                                            End If
                                        End If
                                        ' The button text joins fields 28, 26 and 27 of the type 5
                                        ' record: values 2, 5 and k give "2x5 k".
                                        Button2Edit.Value = gsRALVORIAGeneral.GetField(Data5Records(rij5), 28) & "x" & gsRALVORIAGeneral.GetField(Data5Records(rij5), 26) & " " & gsRALVORIAGeneral.GetField(Data5Records(rij5), 27)
                                        Exit For
                                    End If
                                Next

                            End If
                        Next kolm
                    Next rij
                End If
            End With
        ElseIf Action = "EDITBRONNAME" Then

            'Alleen bronnamen klaarzetten.

            With dgvComplexInventory
                Dim BronOmschrijving As String = ""
                Dim FILDDef As Integer = -1


                'Hier komen de bronnamen

                Dim lsBronInfo As String
                ' FldCounter numbers the source columns from 1 and so matches grid column
                ' FldCounter, since column 0 holds the addresses. Renaming therefore assumes the
                ' grid columns are still in the FLDS order used when they were built.
                Dim FldCounter As Integer = 0

                If NFLDS > 0 Then
                    For fld As Integer = 1 To NFLDS
                        ' A KEYFLD of "1" starts a group. Its description (field 29, or field 1
                        ' when that is empty) becomes the first header line of every following
                        ' source until the next group begins.
                        If KEYFLD(fld) = "1" Then
                            BronOmschrijving = gsRALVORIAGeneral.GetField(FLDS(fld), 29)
                            If BronOmschrijving = "" Then BronOmschrijving = gsRALVORIAGeneral.GetField(FLDS(fld), 1)
                            FILDDef = fld
                        End If
                        If KEYFLD(fld) = "2" Then

                            lsBronInfo = gsRALVORIAGeneral.GetField(FLDS(fld), 69)
                            If lsBronInfo = "" Then lsBronInfo = gsRALVORIAGeneral.GetField(FLDS(fld), 1)


                            lsBronInfo = BronOmschrijving & vbNewLine & lsBronInfo
                            FldCounter += 1

                            ' A source beyond the existing columns gets a new column as wide as
                            ' the one before it. Its tag carries only the FLDS index and the group
                            ' index, which is enough for CHECKBUTTONS, and rEfstructuur is not
                            ' updated.
                            If FldCounter >= dgvComplexInventory.Columns.Count Then

                                Dim lsBronButton As New Windows.Forms.DataGridViewButtonColumn
                                lsBronButton.Name = lsBronInfo
                                lsBronButton.UseColumnTextForButtonValue = False
                                lsBronButton.Tag = CStr(fld) & "|" & FILDDef.ToString & "|"
                                Dim newFont2 As New System.Drawing.Font("Arial", 10, FontStyle.Regular)
                                lsBronButton.HeaderCell.Style.Font = newFont2
                                lsBronButton.Width = dgvComplexInventory.Columns(FldCounter - 1).Width

                                Dim toAdd As Integer = -1
                                Try
                                    dgvComplexInventory.Columns.Add(lsBronButton)
                                    toAdd = dgvComplexInventory.Columns.Count
                                Catch ex As Exception
                                End Try
                            Else

                                ' Existing columns only get a new header text; their tags and
                                ' widths stay as they were.
                                dgvComplexInventory.Columns(FldCounter).Name = lsBronInfo ' change instead of add to datagrid

                            End If

                        End If
                    Next fld
                End If
            End With

        Else


            With dgvComplexInventory
                .AllowDrop = True
                ' Any action other than CHECKBUTTONS or EDITBRONNAME rebuilds the grid from
                ' nothing, so every earlier colour, width and tag is lost.
                .Rows.Clear()
                .Columns.Clear()


                If gbModusVoorbereiding = False And gbSetAlternativeFontInventarisatie = True Then
                    .Font = gfFontInventarisatieGrid
                    .RowTemplate.Height = gsRALVORIAAlgemeen.GetHeightDatagridRowFontSize(gfFontInventarisatieGrid)
                    ' The label is filled with tall letters and letters reaching below the line,
                    ' so that its height covers the full line height of the chosen font. The row
                    ' height set just above is then replaced by twice that label height.
                    With gvHiddenForm.lblWeetNiet
                        .Font = gfFontInventarisatieGrid
                        .Text = "TTggppPPII"
                    End With
                    .RowTemplate.Height = gvHiddenForm.lblWeetNiet.Height * 2 'dichtgroeien tav de tekst als de font te groot wordt
                Else
                    .Font = New System.Drawing.Font("Arial", 12, FontStyle.Regular)
                    .RowTemplate.Height = 50
                End If
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = True
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                .BorderStyle = System.Windows.Forms.BorderStyle.None
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ShowEditingIcon = False
                ' Headers are 5 pixels taller than a row, for example 55 with the default row
                ' height of 50.
                .ColumnHeadersHeight = .RowTemplate.Height + 5
                .MultiSelect = False
                .Visible = True
                'Dit is de eerste kolom
                .Left = 7
                .Top = 10


                .BackgroundColor = Color.White

                ' Column 0 holds the address buttons. It starts at 110 pixels, is frozen so it
                ' stays in view while scrolling, and is widened at the end to fit the widest
                ' address name.
                Dim RuimteButton As New Windows.Forms.DataGridViewButtonColumn
                RuimteButton.Name = (" ")
                Try

                Catch ex As Exception
                End Try


                RuimteButton.Width = 110
                RuimteButton.Frozen = True
                dgvComplexInventory.Columns.Add(RuimteButton)
                'Hier komen de bronnamen
                Dim BronOmschrijving As String = ""
                Dim FILDDef As Integer = -1

                If NFLDS > 0 Then
                    For fld As Integer = 1 To NFLDS
                        If KEYFLD(fld) = "1" Then
                            BronOmschrijving = gsRALVORIAGeneral.GetField(FLDS(fld), 29)
                            If BronOmschrijving = "" Then BronOmschrijving = gsRALVORIAGeneral.GetField(FLDS(fld), 1)
                            ' Header texts are cut to liComplexOverzichtCodeLengte characters and
                            ' trimmed here, whereas the EDITBRONNAME path keeps the full texts.
                            If BronOmschrijving.Length > gsRALVORIAAlgemeen.liComplexOverzichtCodeLengte Then BronOmschrijving = BronOmschrijving.Substring(0, gsRALVORIAAlgemeen.liComplexOverzichtCodeLengte).Trim
                            FILDDef = fld

                        End If
                        If KEYFLD(fld) = "2" Then
                            Dim BronInfo As String = gsRALVORIAGeneral.GetField(FLDS(fld), 69)
                            If BronInfo = "" Then BronInfo = gsRALVORIAGeneral.GetField(FLDS(fld), 1)
                            If BronInfo.Length > gsRALVORIAAlgemeen.liComplexOverzichtCodeLengte Then BronInfo = BronInfo.Substring(0, gsRALVORIAAlgemeen.liComplexOverzichtCodeLengte).Trim
                            Dim lsBronInfo As String = BronOmschrijving & vbNewLine & BronInfo
                            ' When ComplexOverzichtToonBroncode is "1", FLDS field 40 is added as
                            ' an extra first header line.
                            If gsRALVORIAAlgemeen.ComplexOverzichtToonBroncode = "1" Then
                                lsBronInfo = gsRALVORIAGeneral.GetField(FLDS(fld), 40) & vbNewLine & lsBronInfo
                            End If
                            Dim lsBronButton As New Windows.Forms.DataGridViewButtonColumn
                            lsBronButton.Name = lsBronInfo
                            lsBronButton.UseColumnTextForButtonValue = False
                            ' Tag layout: FLDS index, group index, source code (field 37), a
                            ' literal "a", group/source text, then field 40. CHECKBUTTONS reads
                            ' only the first of these fields.
                            lsBronButton.Tag = CStr(fld) & "|" & FILDDef.ToString & "|" & gsRALVORIAGeneral.GetField(FLDS(fld), 37) & "|" & "a|" & BronOmschrijving & "/" & BronInfo & "|" & gsRALVORIAGeneral.GetField(FLDS(fld), 40) & "|"
                            Dim ff As New Drawing.Font("Arial", 10, FontStyle.Regular)

                            lsBronButton.HeaderCell.Style.Font = ff

                            Dim MaxW As Integer

                            ' The hidden label is auto-sized with each header line in turn to find
                            ' the wider one. The column gets that width, with a minimum of 100,
                            ' plus 10; lines of 80 and 130 pixels give 140, and two short lines
                            ' give 110.
                            With gvHiddenForm.lblWeetNiet
                                .Font = ff
                                .Text = BronOmschrijving
                                .AutoSize = True
                                MaxW = gvHiddenForm.lblWeetNiet.Width
                                .Text = BronInfo
                                If gvHiddenForm.lblWeetNiet.Width > MaxW Then MaxW = gvHiddenForm.lblWeetNiet.Width
                                If MaxW < 100 Then MaxW = 100
                            End With
                            lsBronButton.Width = MaxW + 10
                            ' With source status colouring on, FLDS field 72 is looked up
                            ' case-insensitively in StatusRuimteBronComplex, and the first
                            ' matching entry whose colour GetColor reports as valid colours the
                            ' header. Header visual styles must be off for a header BackColor to
                            ' show, and this switch applies to the whole grid.
                            If gsRALVORIAAlgemeen.StatusRuimteBronComplexActive = "1" Then

                                Dim lsBronButtonHeader As DataGridViewHeaderCell = lsBronButton.HeaderCell
                                lsBronButtonHeader.Style.BackColor = SystemColors.ButtonFace

                                Dim lsBronComplexstatus As String = gsRALVORIAGeneral.GetField(FLDS(fld), 72)
                                If lsBronComplexstatus <> "" Then
                                    If gsRALVORIAAlgemeen.StatusRuimteBronComplex.Count > 0 Then
                                        For i = 0 To gsRALVORIAAlgemeen.StatusRuimteBronComplex.Count - 1
                                            If gsRALVORIAAlgemeen.StatusRuimteBronComplex(i).Code.ToLower = lsBronComplexstatus.ToLower Then
                                                Dim dGenerAlauwCheck As Boolean = False
                                                Dim dGeneraalcolor As Color = gsRALVORIAGeneral.GetColor(gsRALVORIAAlgemeen.StatusRuimteBronComplex(i).Color, dGenerAlauwCheck)

                                                If dGenerAlauwCheck = True Then
                                                    dgvComplexInventory.EnableHeadersVisualStyles = False
                                                    lsBronButtonHeader.Style.BackColor = dGeneraalcolor
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                            ' toAdd stays -1 if adding the column fails, and then no code mapping
                            ' is stored.
                            Dim toAdd As Integer = -1
                            Try
                                dgvComplexInventory.Columns.Add(lsBronButton)
                                toAdd = dgvComplexInventory.Columns.Count
                            Catch ex As Exception
                            End Try
                            ' Columns.Count after the add equals the new column's index plus one.
                            ' With the address column and two sources already present, the third
                            ' source stores 3 and is later reached as cell 3 - 1 = 2. A repeated
                            ' source code makes Add throw; the error is logged, and only the first
                            ' column with that code receives colours.
                            Try
                                If toAdd > -1 Then
                                    rEfstructuur.Add(gsRALVORIAGeneral.GetField(FLDS(fld), 37), toAdd)
                                End If
                            Catch ex As Exception
                                ToDump("ComplexAddressesLoadFrom3Record Error: Maybe return in description " & ex.Message)
                            End Try
                        End If
                    Next fld

                    'Dit zijn de regels
                    If Nr3Records > 0 Then
                        ' Rows are built only inside the NFLDS > 0 branch, so without any FLDS
                        ' entries the grid keeps just its empty address column. The address column
                        ' width starts at 110 and can only grow.
                        Dim RuimteBreedte As Integer = 110
                        Dim ff As Drawing.Font = dgvComplexInventory.Font


                        For rij As Integer = 1 To Nr3Records


                            .Rows.Add()
                            ' Cell 0 shows field 11, and its tag "rij|" keeps the Data3Records
                            ' index that CHECKBUTTONS uses to find the address code again.
                            Dim rij2 As Integer = .Rows.Count - 1
                            .Rows(rij2).Cells(0).Value = gsRALVORIAGeneral.GetField(Data3Records(rij), 11)
                            .Rows(rij2).Cells(0).Tag = rij.ToString & "|"

                            If gsRALVORIAAlgemeen.StatusAdresComplexActive = "1" Then
                                Dim RuimteButton2Edit As DataGridViewButtonCell = .Rows(rij2).Cells(0)
                                RuimteButton2Edit.FlatStyle = FlatStyle.Standard
                                RuimteButton2Edit.Style.BackColor = SystemColors.ButtonFace
                                ' The tooltip is built from fields 3 and 4, then field 5 appended
                                ' without a space, then ", " with field 7 and " " with field 8.
                                Dim TooltipText As String = gsRALVORIAGeneral.GetField(Data3Records(rij), 3) & " " & gsRALVORIAGeneral.GetField(Data3Records(rij), 4)
                                If Not String.IsNullOrEmpty(gsRALVORIAGeneral.GetField(Data3Records(rij), 5)) Then
                                    TooltipText &= gsRALVORIAGeneral.GetField(Data3Records(rij), 5)
                                End If
                                TooltipText &= (", " & gsRALVORIAGeneral.GetField(Data3Records(rij), 7))
                                TooltipText &= ((" " & gsRALVORIAGeneral.GetField(Data3Records(rij), 8)))
                                RuimteButton2Edit.ToolTipText = TooltipText
                                ' Address status field 14 is matched case-insensitively against
                                ' StatusAdresComplex. The first match with a valid colour flattens
                                ' the button, colours it, and adds translated text 4272 plus the
                                ' status name to the tooltip.
                                Dim lsComplexstatus As String = gsRALVORIAGeneral.GetField(Data3Records(rij), 14)
                                If lsComplexstatus <> "" Then
                                    If gsRALVORIAAlgemeen.StatusAdresComplex.Count > 0 Then
                                        For i = 0 To gsRALVORIAAlgemeen.StatusAdresComplex.Count - 1
                                            If gsRALVORIAAlgemeen.StatusAdresComplex(i).Code.ToLower = lsComplexstatus.ToLower Then
                                                Dim dGenerAlauwCheck As Boolean = False
                                                Dim dGeneraalcolor As Color = gsRALVORIAGeneral.GetColor(gsRALVORIAAlgemeen.StatusAdresComplex(i).Color, dGenerAlauwCheck)

                                                If dGenerAlauwCheck = True Then
                                                    RuimteButton2Edit.FlatStyle = FlatStyle.Flat
                                                    RuimteButton2Edit.Style.BackColor = dGeneraalcolor
                                                    RuimteButton2Edit.ToolTipText &= vbNewLine & gsRALVORIAGeneral.SetText(4272, gsTranslationRALVORIAAsbestos(4272), "0") & " " & gsRALVORIAAlgemeen.StatusAdresComplex(i).Name
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                            ' Each name is measured with the grid font, so the final column width
                            ' fits the widest address name.
                            With gvHiddenForm.lblWeetNiet
                                .Font = ff
                                .Text = gsRALVORIAGeneral.GetField(Data3Records(rij), 11)
                                .AutoSize = True
                                If gvHiddenForm.lblWeetNiet.Width > RuimteBreedte Then RuimteBreedte = gvHiddenForm.lblWeetNiet.Width
                            End With


                            'aantal
                            Dim RuimteCode As String = gsRALVORIAGeneral.GetField(Data3Records(rij), 13)
                            ' Each type 5 record whose field 2 equals this address code (field 13)
                            ' goes into the column of the source named in its field 3.
                            ' BronOmschrijving is reused to hold that code, since the header loop
                            ' that used it for group text has finished.
                            If Nr5Records > 0 Then
                                For rij5 As Integer = 1 To Nr5Records
                                    If gsRALVORIAGeneral.GetField(Data5Records(rij5), 2) = RuimteCode Then

                                        BronOmschrijving = gsRALVORIAGeneral.GetField(Data5Records(rij5), 3)
                                        Dim FildCol As Integer = -1
                                        ' The source must be a KEYFLD "2" entry, and the first
                                        ' FLDS entry with the same field 37 code is used; this
                                        ' search is repeated for every matching type 5 record.
                                        For fld As Integer = 1 To NFLDS
                                            If KEYFLD(fld) = "2" Then
                                                If gsRALVORIAGeneral.GetField(FLDS(fld), 37) = BronOmschrijving Then
                                                    FildCol = fld
                                                    Exit For
                                                End If
                                            End If
                                        Next

                                        If FildCol > -1 Then



                                            Dim AsbestosAantal As String = gsRALVORIAGeneral.GetField(FLDS(FildCol), 50)
                                            ' Codes without a stored column, after a failed add or
                                            ' a duplicate, are skipped. With no Exit For here, a
                                            ' later type 5 record for the same address and source
                                            ' overwrites the colour and text of an earlier one.
                                            If rEfstructuur.ContainsKey(BronOmschrijving) Then
                                                Dim Button2Edit As DataGridViewButtonCell = .Rows(rij2).Cells(rEfstructuur(BronOmschrijving) - 1)
                                                ' Mono's grid button cell refuses Popup; Flat also draws its BackColor.
                                                Button2Edit.FlatStyle = FlatStyle.Flat
                                                Button2Edit.Style.BackColor = Color.Green

                                                Dim CheckOK As Boolean = CheckValidationBronOK(Data5Records(rij5), gsRALVORIAGeneral.GetField(FLDS(FildCol), 37), iniShowHide, sModus, Nr10Records, ls10Records)

                                                If AsbestosAantal = "0" Then
                                                    If Not CheckOK Then
                                                        Button2Edit.Style.BackColor = gcColorButtonNoAsbestosNotComplete
                                                    Else
                                                        Button2Edit.Style.BackColor = gcColorButtonNoAsbestos
                                                    End If
                                                Else
                                                    If Not CheckOK Then
                                                        Button2Edit.Style.BackColor = gcColorButtonAsbestosNotComplete
                                                    Else
                                                        Button2Edit.Style.BackColor = gcColorButtonAsbestos
                                                    End If
                                                End If


                                                Button2Edit.Value = gsRALVORIAGeneral.GetField(Data5Records(rij5), 28) & "x" & gsRALVORIAGeneral.GetField(Data5Records(rij5), 26) & " " & gsRALVORIAGeneral.GetField(Data5Records(rij5), 27)

                                            End If

                                        End If
                                    End If
                                Next
                            End If

                        Next rij
                        ' The width is set once, after all rows have been measured, and is never
                        ' below the starting 110 pixels.
                        RuimteButton.Width = RuimteBreedte
                    End If
                End If
            End With

            ' ADDNEWBRON rebuilds the grid but leaves both list boxes untouched.
            If Action <> "ADDNEWBRON" Then
                lstComplexAddresses.Items.Clear()
                lstComplexAddressesShadow.Items.Clear()
                If Nr3Records > 0 Then
                    For rij As Integer = 1 To Nr3Records
                        ' Records whose field 2 is "2" show only field 11 and field 3. The others
                        ' also add fields 4, 5 and 6 with trailing spaces trimmed, so when fields
                        ' 5 and 6 are empty the text ends right after field 4.
                        If gsRALVORIAGeneral.GetField(Data3Records(rij), 2) = "2" Then
                            lstComplexAddresses.Items.Add(gsRALVORIAGeneral.GetField(Data3Records(rij), 11) & ": " & gsRALVORIAGeneral.GetField(Data3Records(rij), 3))
                        Else
                            lstComplexAddresses.Items.Add(gsRALVORIAGeneral.GetField(Data3Records(rij), 11) & ": " & gsRALVORIAGeneral.GetField(Data3Records(rij), 3) & " " & gsRALVORIAGeneral.GetField(Data3Records(rij), 4) & (" " & gsRALVORIAGeneral.GetField(Data3Records(rij), 5) & " " & gsRALVORIAGeneral.GetField(Data3Records(rij), 6)).TrimEnd)
                        End If
                        ' The shadow list gets the raw record at the same index as its display
                        ' line, so an index selected in one list finds the full record in the
                        ' other.
                        lstComplexAddressesShadow.Items.Add(Data3Records(rij))
                    Next
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Restyles one matrix cell, chosen by row and column index, with the Popup style, the given
    ''' back colour and the given text. The cell must be a DataGridViewButtonCell, or the assignment
    ''' to Button2Edit throws an InvalidCastException.
    ''' </summary>
    Public Overridable Sub ComplexmatrixEditButtonLayout(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer,
                                                         ByVal ButtonBackcolor As Drawing.Color, ByVal ButtonValue As String,
                                                         ByRef dgvComplexInventory As DataGridView)

        Dim Button2Edit As DataGridViewButtonCell = dgvComplexInventory.Rows(RowIndex).Cells(ColumnIndex)
        Button2Edit.FlatStyle = FlatStyle.Popup
        Button2Edit.Style.BackColor = System.Drawing.Color.Green
        Button2Edit.Style.BackColor = ButtonBackcolor
        Button2Edit.Value = ButtonValue


    End Sub

End Class
