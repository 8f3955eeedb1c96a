' Shows the customer table in a grid, lets the user search, add, edit and delete customers, and
' shows a summary and logo for the selected customer. LoadDbKIS fills the grid either from an
' Access file through the Jet OLE DB provider or through LoadCLOUDKIS. It then sets each column's
' visibility, header and width from three pipe-separated settings strings, which it parses into
' the public arrays lbTonen, lsNamen and ldBreedte. The add and change handlers open a KisModify
' dialog laid out by ShowLogoSelection, write its fields back through an adapter with a command
' builder, and pass any chosen logo to SaveLogo. The shared flag gbNietReageren is raised while
' code changes the selection, so grdKlanten_SelectionChanged does not rebuild the labels halfway
' through a change.
Imports System.Data.OleDb
Imports RALVORIA.General
Imports RALVORIA.Smart

''' <summary>
''' The public arrays and totals below are written by LoadDbKIS and read by txtZoekveld_TextChanged,
''' so a search maps the combo text correctly only after a load has parsed the settings.
''' </summary>
Public Class KisForm
    ''' <summary>
    ''' One flag per configured field position, taken from gsKISVeldenTonen. Index n drives Visible
    ''' for grid column n, so grid columns and settings fields are matched purely by order. Valid
    ''' indexes run from 0 to 40.
    ''' </summary>
    Public lbTonen(40) As Boolean
    ''' <summary>
    ''' Header text for each field position, trimmed, from gsKISVeldenNamen. The search handler also
    ''' uses it to map the combo text back to a database column.
    ''' </summary>
    Public lsNamen(40) As String
    ''' <summary>
    ''' Width percentage for each field position, from gsKISVeldenBreedte. A field whose token is
    ''' blank or not numeric keeps the default of 5.
    ''' </summary>
    Public ldBreedte(40) As Double
    ''' <summary>
    ''' Position of the last visible field found while parsing widths. That column takes whatever is
    ''' left of 100 percent.
    ''' </summary>
    Public liLastCol As Int32
    ''' <summary>
    ''' Sum of the visible fields' percentages, used to work out the last visible column's share.
    ''' </summary>
    Public ldTotaal As Double

    Private Sub KisForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Icon = frmHoofdMenu.Icon

        Me.Text = gsSoftwareNaam & " - Klantinformatie"

        '  -------------------------------------------------------
        '  Scherm vullen 
        '  -------------------------------------------------------
        Dim rectangleA As Size
        rectangleA = gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen()

        ' The form takes 90 percent of the smallest screen's size and is centred on it. For a 1920
        ' by 1080 size it becomes 1728 by 972 at position 96, 54, because (1920 - 1728) / 2 = 96
        ' and (1080 - 972) / 2 = 54.
        Me.Width = rectangleA.Width * 0.9
        Me.Height = rectangleA.Height * 0.9
        Me.Location = New Drawing.Point(CInt((rectangleA.Width - (rectangleA.Width * 0.9)) / 2), CInt((rectangleA.Height - (rectangleA.Height * 0.9)) / 2))

        '  -------------------------------------------------------
        '  Scherm vullen met klanten uit database 
        '  -------------------------------------------------------
        Dim ERR As Integer
        ' On the file path, LoadDbKIS sets ERR to 3 when the file is missing, cannot be opened or
        ' cannot be read. The empty second argument skips its ProjectCode-based reselection; the
        ' row is chosen below from LASTKLANTNUMMER instead.
        Call LoadDbKIS(gsKISDatabase, "", ERR)

        ' Any positive code closes the form right after the message, so none of the row selection
        ' below runs against an unfilled grid.
        If ERR > 0 Then
            MsgBox("De database is niet te openen!" & vbCrLf & vbCrLf & "Controleer de aanwezigheid en beschikbaarheid van de database en probeer opnieuw:" & gsKISDatabase, MsgBoxStyle.Information, gsSoftwareNaam)
            Me.Close()
        Else

            Dim liSelectedrow As Int32 = 0

            ' LASTKLANTNUMMER holds a three-character tag followed by the value to find. KN|
            ' compares with the Bedrijf column and LN| with Correspondentie_adres. For KN|abc the
            ' loop looks for the first row whose trimmed Bedrijf equals abc. With no match, or
            ' with any other tag, row 0 stays the chosen row.
            If LASTKLANTNUMMER <> "" Then
                Dim lsType As String = Strings.Left(LASTKLANTNUMMER, 3)
                Dim lsNummer As String = LASTKLANTNUMMER.Substring(3)
                If grdKlanten.Rows.Count > 0 Then
                    ' The loop counts from 1, so each row index is liLus - 1; the first matching
                    ' row ends the loop.
                    For liLus As Int32 = 1 To grdKlanten.Rows.Count
                        Select Case lsType
                            Case "KN|"
                                ' The stored value and the cell text are both lower-cased before
                                ' comparing.
                                If Trim(grdKlanten.Rows(liLus - 1).Cells("Bedrijf").Value.ToString).ToLower = Trim(lsNummer.ToLower) Then
                                    liSelectedrow = liLus - 1
                                    Exit For
                                End If
                            Case "LN|"
                                If Trim(grdKlanten.Rows(liLus - 1).Cells("Correspondentie_adres").Value.ToString).ToLower = Trim(lsNummer.ToLower) Then
                                    liSelectedrow = liLus - 1
                                    Exit For
                                End If
                        End Select
                    Next
                End If
            End If

            ' The chosen row is selected in this grid and also made current in frmKis.grdKlanten,
            ' the grid that LoadDbKIS configures. Setting CurrentCell to column 1 of that row
            ' moves the current row there, which the selection handler and the edit and delete
            ' buttons read.
            grdKlanten.Rows(liSelectedrow).Selected = True
            frmKis.grdKlanten.Rows(liSelectedrow).Selected = True
            frmKis.grdKlanten.CurrentCell = frmKis.grdKlanten.Rows(liSelectedrow).Cells(1)

        End If

    End Sub

    Private Sub RelatiesBindingSource_CurrentChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub grdKlanten_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdKlanten.CellContentClick


    End Sub

    Private Sub grdKlanten_DoubleClick(sender As Object, e As EventArgs) Handles grdKlanten.DoubleClick
        ' A double-click anywhere on the grid takes the same path as the change button, so the
        ' current row opens in the edit dialog.
        btnChange_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Rebuilds three summary labels and the logo from the current row. Every cell is read by
    ''' column name, so the grid must carry those names. Under On Error Resume Next, a missing
    ''' column or an absent current row only skips the failing statement, and the next one runs.
    ''' </summary>
    Private Sub grdKlanten_SelectionChanged(sender As Object, e As EventArgs) Handles grdKlanten.SelectionChanged

        '  ---------------------------------
        '  Foutafhandeling
        '  ---------------------------------
        On Error Resume Next


        ' Callers raise gbNietReageren while they change the selection themselves. The handler
        ' then returns at once, and the labels are built once, by a direct call, after the change
        ' is complete.
        If gbNietReageren Then Exit Sub
        Dim lsWaarde As String = ""

        lsWaarde = Trim(grdKlanten.CurrentRow.Cells("Bedrijf").Value)
        ' Geslacht is upper-cased first, so m and M both add dhr., and a value starting with Dhr
        ' or Mevr in any case also matches. For Bedrijf Abc, Geslacht M, Initialen P. and
        ' Achternaam Def the first label reads Abc dhr. P. Def.
        Dim lsGeslacht As String = UCase(Trim(grdKlanten.CurrentRow.Cells("Geslacht").Value))
        If lsGeslacht = "M" Or lsGeslacht.ToLower.StartsWith("dhr") Then
            lsWaarde &= " dhr."
        ElseIf lsGeslacht = "V" Or lsGeslacht.ToLower.StartsWith("mevr") Then
            lsWaarde &= " mevr."
        End If
        ' Initialen X, in either case, is treated as a blank placeholder and left out of the name.
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Initialen").Value)) <> "" And UCase(Trim(Trim(grdKlanten.CurrentRow.Cells("Initialen").Value))) <> "X" Then lsWaarde &= " " & Trim(Trim(grdKlanten.CurrentRow.Cells("Initialen").Value))
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Voorvoegsel").Value)) <> "" Then lsWaarde &= " " & Trim(Trim(grdKlanten.CurrentRow.Cells("Voorvoegsel").Value))
        ' The Achternaam values -, -- and ONBEKEND (in any case) are placeholders and are not
        ' appended.
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Achternaam").Value)) <> "" And Trim(Trim(grdKlanten.CurrentRow.Cells("Achternaam").Value)) <> "-" And Trim(Trim(grdKlanten.CurrentRow.Cells("Achternaam").Value)) <> "--" And UCase(Trim(Trim(grdKlanten.CurrentRow.Cells("Achternaam").Value))) <> "ONBEKEND" Then lsWaarde &= " " & Trim(Trim(grdKlanten.CurrentRow.Cells("Achternaam").Value))
        ' The label is rewritten only when the text differs after ignoring case and outer spaces.
        ' A change only in letter case therefore leaves the old text on screen.
        If UCase(Trim(lblInfo1.Text)) <> UCase(Trim(lsWaarde)) Then lblInfo1.Text = lsWaarde

        lsWaarde = ""

        ' The second label joins address, postcode, city and country with single spaces. It adds
        ' the Tel: and Fax: parts only when those cells are not blank.
        lsWaarde = Trim(Trim(grdKlanten.CurrentRow.Cells("Correspondentie_adres").Value))
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Postcode").Value)) <> "" Then lsWaarde &= " " & Trim(Trim(grdKlanten.CurrentRow.Cells("Postcode").Value))
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Plaats").Value)) <> "" Then lsWaarde &= " " & Trim(Trim(grdKlanten.CurrentRow.Cells("Plaats").Value))
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Land").Value)) <> "" Then lsWaarde &= " " & Trim(Trim(grdKlanten.CurrentRow.Cells("Land").Value))
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Telefoon_Bedrijf").Value)) <> "" Then lsWaarde &= " Tel: " & Trim(Trim(grdKlanten.CurrentRow.Cells("Telefoon_Bedrijf").Value))
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Fax_Bedrijf").Value)) <> "" Then lsWaarde &= " Fax: " & Trim(Trim(grdKlanten.CurrentRow.Cells("Fax_Bedrijf").Value))
        If UCase(Trim(lblInfo2.Text)) <> UCase(Trim(lsWaarde)) Then lblInfo2.Text = lsWaarde

        lsWaarde = ""

        ' The third label always starts with the relation ID. The customer, creditor, legal-entity
        ' and department values follow as comma-separated, labelled parts, each only when not
        ' blank.
        lsWaarde = "Relatie ID: " & Trim(Trim(grdKlanten.CurrentRow.Cells("ID_Relatie").Value))
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Klantnummer").Value)) <> "" Then lsWaarde &= ", Klantnummer: " & Trim(Trim(grdKlanten.CurrentRow.Cells("Klantnummer").Value))
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Crediteurnummer").Value)) <> "" Then lsWaarde &= ", Crediteurennummer: " & Trim(Trim(grdKlanten.CurrentRow.Cells("Crediteurnummer").Value))
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Rechtspersoon").Value)) <> "" Then lsWaarde &= ", Rechtspersoon: " & Trim(Trim(grdKlanten.CurrentRow.Cells("Rechtspersoon").Value))
        If Trim(Trim(grdKlanten.CurrentRow.Cells("Afdeling").Value)) <> "" Then lsWaarde &= ", Afdeling: " & Trim(Trim(grdKlanten.CurrentRow.Cells("Afdeling").Value))
        If UCase(Trim(lblInfo3.Text)) <> UCase(Trim(lsWaarde)) Then lblInfo3.Text = lsWaarde


        '  Foto erbij
        Dim loOudLogo As Drawing.Image = picLogo.Image
        picLogo.Image = Nothing
        If loOudLogo IsNot Nothing Then loOudLogo.Dispose()
        Dim liError As Int32

        ' With LogoKisModus 2 the row holds only a file name, looked up in a Logos folder beside
        ' the database file. In any other mode the image bytes come from the Logo column, and the
        ' grid must have both Logo and LogoName.
        If gsRALVORIAAlgemeen.LogoKisModus = "2" Then
            If grdKlanten.Columns.Contains("LogoName") Then
                liError = 0
                Dim lsLogoName As String = ""
                ' On Error GoTo InvalidOp covers only the risky read: the handler sets liError to
                ' 1 and resumes at the next line, where Resume Next is restored. liError then
                ' shows whether the read worked.
                On Error GoTo InvalidOp
                lsLogoName = grdKlanten.CurrentRow.Cells("LogoName").Value
                On Error Resume Next
                If Not IsNothing(lsLogoName) AndAlso lsLogoName <> "" Then
                    Dim lsFile As String = gsKISDatabase
                    ' The folder is everything up to and including the last backslash of
                    ' gsKISDatabase, plus Logos\. For C:\data\kis.mdb it is C:\data\Logos\.
                    lsFile = lsFile.Substring(0, lsFile.LastIndexOf("\") + 1) & "Logos\"
                    If IO.File.Exists(lsFile & lsLogoName) Then
                        liError = 0
                        On Error GoTo InvalidOp
                        ' The logo is copied into memory, so the file is not kept open while it
                        ' is shown in picLogo.
                        Dim newImage As Drawing.Image = LaadLogoBestand(lsFile & lsLogoName)
                        On Error Resume Next
                        If liError = 0 Then
                            Dim NewWidth As Int32
                            Dim NewHeight As Int32
                            ' The scale factor is the smaller of the two fit ratios, so the logo
                            ' fits a 172 by 78 box and keeps its aspect ratio. A 344 by 78 image
                            ' gives ratio1 0.5 and ratio2 1, so it is drawn at 172 by 39. Smaller
                            ' images are scaled up: 86 by 39 becomes 172 by 78.
                            Dim ratio1 As Double = CDbl(172) / newImage.Width
                            Dim ratio2 As Double = CDbl(78) / newImage.Height
                            If ratio2 < ratio1 Then
                                NewWidth = newImage.Width * ratio2
                                NewHeight = newImage.Height * ratio2

                            Else
                                NewWidth = newImage.Width * ratio1
                                NewHeight = newImage.Height * ratio1

                            End If
                            ' Zet het plaatje
                            picLogo.SizeMode = PictureBoxSizeMode.StretchImage
                            picLogo.Height = NewHeight
                            picLogo.Width = NewWidth
                            picLogo.Image = newImage
                        End If
                    End If
                End If
            End If

        Else
            If grdKlanten.Columns.Contains("Logo") AndAlso grdKlanten.Columns.Contains("LogoName") Then
                liError = 0

                On Error GoTo InvalidOp
                ' A DBNull or non-byte cell raises an error here. The InvalidOp handler turns that
                ' into liError 1, so the display block below is skipped.
                Dim myByteArray As Byte() = grdKlanten.CurrentRow.Cells("Logo").Value

                On Error Resume Next

                If liError = 0 Then

                    '  Toon plaatje
                    Dim newImage As Drawing.Image
                    Dim NewWidth As Int32
                    Dim NewHeight As Int32
                    Dim ratio1 As Double
                    Dim ratio2 As Double
                    ' Image.FromStream needs its stream for as long as the image lives. Copying
                    ' the result into a new Bitmap lets both the stream and the decoded source be
                    ' disposed at once, while picLogo keeps an independent image.
                    Using ms As IO.MemoryStream = New IO.MemoryStream(myByteArray)
                        Using loBron As Drawing.Image = Drawing.Image.FromStream(ms)
                            newImage = New Drawing.Bitmap(loBron)
                        End Using
                    End Using

                    ratio1 = CDbl(172) / newImage.Width
                    ratio2 = CDbl(78) / newImage.Height
                    If ratio2 < ratio1 Then
                        NewWidth = newImage.Width * ratio2
                        NewHeight = newImage.Height * ratio2

                    Else
                        NewWidth = newImage.Width * ratio1
                        NewHeight = newImage.Height * ratio1

                    End If
                    ' Zet het plaatje
                    picLogo.SizeMode = PictureBoxSizeMode.StretchImage
                    picLogo.Height = NewHeight
                    picLogo.Width = NewWidth
                    picLogo.Image = newImage
                End If
                ' Error handling is switched off again before the normal exit.
                On Error GoTo 0

            End If
        End If

        Exit Sub
' Reached only through On Error GoTo. It flags the failure and resumes at the statement after the
' one that failed, so the caller's liError test decides what happens next.
InvalidOp: '  Error handling

        liError = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills frmKis.grdKlanten and sets it up from the settings strings. IERR is 0 on success and 3
    ''' when the file is missing, cannot be opened or cannot be read. lsLastSelected only acts as a
    ''' switch: when it is not empty, the first row whose ProjectCode equals gsProjnaam is selected
    ''' after loading.
    ''' </summary>
    Sub LoadDbKIS(lsDbSource As String, lsLastSelected As String, ByRef IERR As Int32)

        '  Load the databases, depending of the user's choose

        Dim liRowNo As Int32
        Dim ldBreedteKolom As Double
        ' Fixed part of the grid width that is left out of the percentage split. With a 1550-wide
        ' grid, 1000 units are shared, so a 20 percent column becomes 200 wide.
        Const ldGrid As Double = 550 '  screen minus these lines

        If gbKISFromCloud Then
            ' With gbKISFromCloud set, all loading and the IERR result are left to LoadCLOUDKIS,
            ' and none of the file code below runs.
            LoadCLOUDKIS(Me, lsLastSelected, IERR)
        Else
            '  establish a connection with database
            '
            Dim Connection As New OleDbConnection()
            ToDump("LoadDbKIS lsDBSource=" & lsDbSource)


            IERR = 0 '  No errors yet


            ' A missing file is only reported. The grid keeps its current data, and IERR 3 makes
            ' KisForm_Load close the form.
            If Not IO.File.Exists(lsDbSource) Then
                MsgBox("Database KIS bestaat niet, geen klantinformatie te tonen", MsgBoxStyle.Information, gsSoftwareNaam)
                IERR = 3
            Else

                Cursor.Current = Cursors.WaitCursor

                '  Sort
                Dim liSortColumn As Int32 = -1
                Dim liSortColumnDirection As Windows.Forms.SortOrder = Nothing

                If frmKIS.grdKlanten.SortedColumn IsNot Nothing Then
                    liSortColumn = frmKIS.grdKlanten.SortedColumn.Index
                End If
                liSortColumnDirection = frmKIS.grdKlanten.SortOrder

                ' The grid is hidden and DoEvents lets the window repaint before the query runs.
                ' The grid is shown again after the shared cleanup, on success and failure alike.
                frmKis.grdKlanten.Visible = False
                Application.DoEvents()

                '  Create a command string
                Dim sql As String = "SELECT * "
                sql &= " FROM " & gsKISTabelnaam

                ' gsQuery is trimmed and appended after the table name as it is, so it can hold
                ' any clause that may follow FROM.
                If Trim$(gsQuery) <> "" Then sql &= " " & Trim$(gsQuery)

                '  create a command object from sql command
                '
                Dim Command As New OleDbCommand(sql)

                '  create a dataset
                '
                Dim ds As New DataSet

                '  create a data adapter
                '
                Dim da As New OleDbDataAdapter
                SyncLock Connection
                    ' The connection string names the Jet 4.0 OLE DB provider with the Admin user
                    ' and the given file as its data source.
                    Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & lsDbSource


                    '  open the connection
                    '
                    Try
                        ' Each failure below shows a message, sets IERR to 3 and jumps to
                        ' DataOpene. The same cleanup therefore runs on every exit after this
                        ' point.
                        Connection.Open()
                    Catch ex As Exception
                        MsgBox("Klantendatabase is niet te tonen omdat de database niet geopend kan worden. Neem contact op met uw helpdesk (ERR01)", MsgBoxStyle.Information, gsSoftwareNaam)
                        IERR = 3
                        GoTo DataOpene
                    End Try

                    '  add the connection to the command
                    '
                    Command.CommandType = CommandType.Text
                    Command.Connection = Connection

                    '  add the commmand to the dataadapter
                    '
                    da.SelectCommand = Command

                    '  create a command builder so updates will be possible
                    '
                    Dim Daonly As New OleDbCommandBuilder(da)

                    '  fill the dataset with tables
                    '
                    Try
                        da.Fill(ds)
                        ' The grid is bound to the first filled table. Its generated columns
                        ' follow the table's column order from SELECT *, and the settings strings
                        ' parsed below must follow that same order.
                        frmKis.grdKlanten.DataSource = ds.Tables(ds.Tables(0).TableName)
                    Catch ex As Exception
                        MsgBox("Klantendatabase is niet te tonen omdat de database niet geopend kan worden. Neem contact op met uw helpdesk (ERR01)", MsgBoxStyle.Information, gsSoftwareNaam)
                        IERR = 3
                        GoTo DataOpene
                    End Try

                    If ds.Tables.Count = 0 Then

                        ToDump(" LoadDbKIS Afbreken: aantal kolommen is 0")

                        GoTo DataOpene
                    End If

                    '  -----------------------------------
                    '  Nu de kolomnamen en sizing
                    '  -----------------------------------
                    frmKis.grdKlanten.Font = New System.Drawing.Font("Arial", 11, Drawing.FontStyle.Regular)
                    ' Adding and deleting rows in the grid itself are turned off; records are
                    ' added and deleted through the form's buttons instead.
                    frmKis.grdKlanten.AllowUserToAddRows = False
                    frmKis.grdKlanten.AllowUserToDeleteRows = False
                    '
                    '  Welke kolommen individueel tonen? Initieer voor nieuwe database
                    '
                    liRowNo = -1

                    Dim lsVeldenTonen As String = gsKISVeldenTonen
                    Dim liP As Int16
                    Dim lsSub As String

                    liRowNo = -1
                    Dim NoKolomTonen As Boolean = False

                    ' Splits gsKISVeldenTonen on | into one flag per position; only the exact
                    ' token 1 means visible. For 0|1|1, positions 0, 1 and 2 become False, True
                    ' and True. An empty string still gives one token, so position 0 becomes
                    ' False. NoKolomTonen records here that at least one field was marked visible.
                    Do
                        liP = InStr(lsVeldenTonen, "|")
                        If liP > 0 Then
                            lsSub = Strings.Left(lsVeldenTonen, liP - 1)
                            lsVeldenTonen = Mid$(lsVeldenTonen, liP + 1)
                        Else
                            lsSub = lsVeldenTonen
                            lsVeldenTonen = ""
                        End If
                        liRowNo += 1
                        If lsSub = "1" Then
                            lbTonen(liRowNo) = True
                            NoKolomTonen = True
                        Else
                            lbTonen(liRowNo) = False
                        End If
                        If lsVeldenTonen = "" Then Exit Do

                    Loop

                    ' Only positions 0 to 15 are reset to defaults. Higher positions keep the
                    ' value the parse gave them or, beyond the last token, the value from an
                    ' earlier load, because the arrays are fields of the form.
                    If Not NoKolomTonen Then
                        '  nothing checked, set defaults
                        lbTonen(0) = False '  RelatieID
                        lbTonen(1) = True '  Bedrijf
                        lbTonen(2) = False '  Klantnummer
                        lbTonen(3) = True '  Crediteusnummer
                        lbTonen(4) = True '  Adres
                        lbTonen(5) = False '  Postcode
                        lbTonen(6) = True '  Plaats
                        lbTonen(7) = False '  E-mail bedrijf
                        lbTonen(8) = False '  Telefoon
                        lbTonen(9) = False '  Fax
                        lbTonen(10) = False '  Bezoekadres
                        lbTonen(11) = False '  Bezoekpostcode
                        lbTonen(12) = False '  Bezoekplaats
                        lbTonen(13) = True '  Rechtspersoon
                        lbTonen(14) = False '  Bedrijfstype
                        lbTonen(15) = False '  Land

                    End If

                    '  Welke kolom kolomnamen tonen
                    frmKis.cmbZoekIn.Items.Clear()

                    Dim lsVeldenNamen As String = gsKISVeldenNamen
                    liRowNo = -1
                    NoKolomTonen = False
                    Dim liP2 As Int32 = -1
                    ' Header names are parsed the same way, and each token is trimmed. Positions
                    ' beyond the last token keep names from an earlier load. liP2 records the
                    ' combo index of a field named bedrijf (in any case), which becomes the
                    ' default search field.
                    Do
                        liP = InStr(lsVeldenNamen, "|")
                        If liP > 0 Then
                            lsSub = Trim$(Strings.Left(lsVeldenNamen, liP - 1))
                            lsVeldenNamen = Mid$(lsVeldenNamen, liP + 1)
                        Else
                            lsSub = Trim$(lsVeldenNamen)
                            lsVeldenNamen = ""
                        End If
                        liRowNo += 1
                        lsNamen(liRowNo) = lsSub
                        If lbTonen(liRowNo) And lsNamen(liRowNo) <> "" Then
                            frmKis.cmbZoekIn.Items.Add(lsNamen(liRowNo))
                            If lsNamen(liRowNo).ToLower = "bedrijf" Then
                                liP2 = frmKis.cmbZoekIn.Items.Count - 1
                            End If
                        End If

                        If lsVeldenNamen = "" Then Exit Do
                    Loop

                    Try
                        ' When no such field exists, liP2 stays -1, which leaves the combo with no
                        ' selection. Any exception from setting the index is swallowed.
                        frmKis.cmbZoekIn.SelectedIndex = liP2
                    Catch ex As Exception

                    End Try

                    '  Bredte kolommen aangeven

                    Dim lsVeldenBreedte As String = gsKISVeldenBreedte
                    liRowNo = -1
                    ldTotaal = 0
                    NoKolomTonen = False
                    ' Widths are parsed the same way. Each token is converted to a Double using
                    ' the current culture, and a blank or non-numeric token keeps the default of
                    ' 5. Only visible positions add to ldTotaal and move liLastCol forward.
                    Do
                        liP = InStr(lsVeldenBreedte, "|")
                        If liP > 0 Then
                            lsSub = Trim$(Strings.Left(lsVeldenBreedte, liP - 1))
                            lsVeldenBreedte = Mid$(lsVeldenBreedte, liP + 1)
                        Else
                            lsSub = Trim$(lsVeldenBreedte)
                            lsVeldenBreedte = ""
                        End If
                        liRowNo += 1
                        ldBreedte(liRowNo) = 5
                        Try
                            ldBreedte(liRowNo) = lsSub
                        Catch ex As Exception

                        End Try
                        If lbTonen(liRowNo) Then
                            liLastCol = liRowNo
                            ldTotaal += ldBreedte(liRowNo)

                        End If
                        If lsVeldenBreedte = "" Then Exit Do
                    Loop

                    '  Toevoegen aan bestaande breedte van de laatste
                    ldBreedte(liLastCol) = 100 - (ldTotaal - ldBreedte(liLastCol))

                    '  Nu applicatie van velden

                    liRowNo = -1
                    ' Grid column n takes its visibility, header and width from position n, so the
                    ' table may have at most 41 columns. A column's width is (grid width - 550)
                    ' times its percentage. A negative result, as with a grid narrower than 550,
                    ' falls back to 200.
                    For indexC As Integer = 1 To frmKis.grdKlanten.ColumnCount
                        liRowNo += 1
                        With frmKis.grdKlanten.Columns(liRowNo)

                            .Visible = lbTonen(liRowNo)
                            .HeaderText = lsNamen(liRowNo)

                            ldBreedteKolom = ((frmKis.grdKlanten.Width - ldGrid) * (ldBreedte(liRowNo) / 100))
                            If ldBreedteKolom < 0 Then ldBreedteKolom = 200
                            .Width = ldBreedteKolom
                        End With
                    Next

                    ' The saved sort is reapplied by index with its saved direction. A grid that
                    ' had no sorted column keeps the table's order.
                    If liSortColumn > -1 Then
                        If liSortColumnDirection = Windows.Forms.SortOrder.Descending Then
                            frmKis.grdKlanten.Sort(frmKis.grdKlanten.Columns(liSortColumn), System.ComponentModel.ListSortDirection.Descending)
                        Else
                            frmKis.grdKlanten.Sort(frmKis.grdKlanten.Columns(liSortColumn), System.ComponentModel.ListSortDirection.Ascending)
                        End If
                    End If

                    '  Evt vorige selecteren
                    If lsLastSelected <> "" Then
                        If frmKis.grdKlanten.RowCount > 0 Then
                            Dim I As Int32 = 0
                            ' Rows are scanned in display order after the sort, so the selected
                            ' row is the first match in sorted order.
                            For Each row As DataGridViewRow In frmKis.grdKlanten.Rows
                                If frmKis.grdKlanten.Rows(I).Cells("ProjectCode").Value = gsProjnaam Then
                                    frmKis.grdKlanten.Rows(I).Selected = True
                                    frmKis.grdKlanten.CurrentCell = frmKis.grdKlanten.Rows(I).Cells(1)
                                    Exit For
                                End If
                                I += 1
                            Next
                        End If
                    End If


' Common exit for success and failure. The data objects are disposed and the connection closed
' inside the lock, and then the grid is shown, focused and repainted.
DataOpene:          '  Dispose and close
                    ds.Dispose()
                    Connection.Close()
                    Command.Dispose()
                    da.Dispose()
                End SyncLock
                ToDump(" LoadDbKIS Eind")
                frmKis.grdKlanten.Visible = True
                frmKis.grdKlanten.Focus()
                Cursor.Current = Cursors.Default
                Application.DoEvents()

                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaving the search box empties it. The TextChanged call this causes stops at the blank-text
    ''' check, so the row found stays selected.
    ''' </summary>
    Private Sub txtZoekveld_LostFocus(sender As Object, e As EventArgs) Handles txtZoekveld.LostFocus
        txtZoekveld.Text = ""
    End Sub

    ''' <summary>
    ''' Selects the first row whose chosen column contains the typed text (ignoring case) and
    ''' rebuilds the labels for that row.
    ''' </summary>
    Private Sub txtZoekveld_TextChanged(sender As Object, e As EventArgs) Handles txtZoekveld.TextChanged
        '  Zoeken in tekst

        Dim lsZoekVeld As String = ""
        ' The combo text is matched against the configured header names by position to choose a
        ' database column. The first equal name wins, so with duplicate names the lower position
        ' is used. Text that matches no name leaves lsZoekVeld empty, and no search runs.
        Select Case cmbZoekIn.Text
            Case lsNamen(0)
                lsZoekVeld = "ID_Relatie"
            Case lsNamen(1)
                lsZoekVeld = "Klantnummer"
            Case lsNamen(2)
                lsZoekVeld = "Crediteurnummer"
            Case lsNamen(3)
                lsZoekVeld = "Bedrijf"
            Case lsNamen(4)
                lsZoekVeld = "Correspondentie_adres"
            Case lsNamen(5)
                lsZoekVeld = "Postcode"
            Case lsNamen(6)
                lsZoekVeld = "Plaats"
            Case lsNamen(7)
                lsZoekVeld = "Telefoon_Bedrijf"
            Case lsNamen(8)
                lsZoekVeld = "Fax_Bedrijf"
            Case lsNamen(9)
                lsZoekVeld = "Land"
            Case lsNamen(10)
                lsZoekVeld = "Rechtspersoon"
            Case lsNamen(11)
                lsZoekVeld = "Initialen"
            Case lsNamen(12)
                lsZoekVeld = "Voorvoegsel"
            Case lsNamen(13)
                lsZoekVeld = "Achternaam"
            Case lsNamen(14)
                lsZoekVeld = "Geslacht"
            Case lsNamen(15)
                lsZoekVeld = "Afdeling"
        End Select

        If Trim(txtZoekveld.Text) <> "" And lsZoekVeld <> "" Then

            Dim findIT As Int32 = 0
            Dim findSt As Int32 = 0

            ' The flag stops the selection handler from reacting while the selection and labels
            ' are cleared. If nothing matches, the labels stay blank and no row is selected.
            gbNietReageren = True
            grdKlanten.ClearSelection()
            lblInfo1.Text = ""
            lblInfo2.Text = ""
            lblInfo3.Text = ""
            gbNietReageren = False

            For Each row As DataGridViewRow In grdKlanten.Rows

                Try

                    Dim cell As DataGridViewCell = row.Cells(lsZoekVeld)
                    ' A null cell makes CStr throw, and the empty Catch turns that into skipping
                    ' the row. On a match, CurrentCell moves to column 1 of that row, and the
                    ' labels are rebuilt by calling the selection handler directly, because it
                    ' ignored the change while the flag was up.
                    If CStr(cell.Value).ToLower.IndexOf(txtZoekveld.Text.ToLower, System.StringComparison.OrdinalIgnoreCase) > -1 Then
                        gbNietReageren = True
                        frmKis.grdKlanten.CurrentCell = row.Cells(1)
                        row.Selected = True

                        gbNietReageren = False

                        grdKlanten_SelectionChanged(sender, e)
                        findIT = findSt
                        Exit For
                    End If
                    findIT += 1
                Catch ex As Exception

                End Try


            Next
        End If
    End Sub

    Private Sub btnQuit_Click(sender As Object, e As EventArgs) Handles btnQuit.Click, tstrpMnQuit.Click
        ' The two exit handlers differ only in the value left in gsKisResult: EXITNOSAVE here, and
        ' EXITSAVE for the save button and its menu item.
        gsKisResult = "EXITNOSAVE"
        Me.Close()
    End Sub

    Private Sub btnExitSave_Click(sender As Object, e As EventArgs) Handles btnExitSave.Click, tstrpClose.Click
        gsKisResult = "EXITSAVE"
        Me.Close()

    End Sub

    ''' <summary>
    ''' Deletes the current row's record by ID_Relatie after the user confirms, then removes that
    ''' row from the grid without reloading.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click, tstrpMnKlantDelete.Click

        Dim lsKisId As String

        If grdKlanten.SelectedRows.Count = 0 Then

            MsgBox("Geen klant geselecteerd!", MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub

        End If

        Dim liCurRow As Int32 = -1
        Try
            ' The record named in the question and deleted is the current row, which need not be
            ' the only selected row.
            liCurRow = grdKlanten.CurrentRow.Index
        Catch ex As Exception

        End Try

        ' DefaultButton2 makes No the default answer, so pressing Enter keeps the record.
        If MsgBox("Weet u zeker dat u deze record wilt verwijderen uit de database: " & grdKlanten.Item("Bedrijf", liCurRow).Value, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, gsSoftwareNaam) = MsgBoxResult.No Then Exit Sub

        lsKisId = grdKlanten.Item("ID_Relatie", liCurRow).Value

        '  establish a connection with database
        '
        Dim Connection As New OleDbConnection()

        '  Create a command string
        Dim sql As String = "Delete * from " & gsKISTabelnaam & " WHERE ID_Relatie=?"

        '  create a command object from sql command
        '
        Dim Command As New OleDbCommand(sql)
        ' OLE DB binds ? placeholders by position, so the parameter name is only a label. The ID
        ' is passed as the text read from the grid.
        Command.Parameters.AddWithValue("@ID_Relatie", lsKisId)

        '  create a dataset
        '
        Dim ds As New DataSet

        '  create a data adapter
        '
        Dim da As New OleDbDataAdapter
        SyncLock Connection
            Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsKISDatabase


            '  open the connection
            '
            Connection.Open()

            '  add the connection to the command
            '
            Command.CommandType = CommandType.Text
            Command.Connection = Connection

            '  add the commmand to the dataadapter
            '
            da.SelectCommand = Command

            '  create a command builder so updates will be possible
            '
            Dim Daonly As New OleDbCommandBuilder(da)

            '  fill the dataset with tables
            '
            Try
                ' The DELETE statement runs through the adapter's Fill, which executes the
                ' command. It returns no result set, so nothing is read back into ds.
                da.Fill(ds)
            Catch ex As Exception
                MsgBox("Record niet te vinden in database (ERR01).", MsgBoxStyle.Information, gsSoftwareNaam)
                GoTo DatawelOud
            End Try

            '  De snelle weg
            Try
                ' Removing the current grid row avoids a full reload. Any exception here is
                ' swallowed.
                grdKlanten.Rows.Remove(grdKlanten.CurrentRow)
            Catch ex As Exception

            End Try

' Cleanup runs both after success and after a failed Fill.
DatawelOud:

            '  Cleanup
            ds.Dispose()
            Connection.Close()
            Command.Dispose()
            da.Dispose()
        End SyncLock

    End Sub


    ''' <summary>
    ''' Adds a customer. The KisModify dialog opens with empty fields, the next ID is the highest
    ''' ID_Relatie plus one, and a row built from the dialog is inserted through the command
    ''' builder. The grid is reloaded only when the insert succeeded.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click, tstrpMnAdd.Click
        Dim lsKisId As String
        Dim IERR As Int32
        '  Toevoegen klant
        '

        gsWizardAnswerSub = "TOEVOEGEN"

        Dim frmKisMod As New KisModify
        Dim bCommit As Boolean = False
        With frmKisMod

            .BedrijfTextBox.Text = ""
            .KlantnummerTextBox.Text = ""
            .CrediteurnummerTextBox.Text = ""
            .Correspondentie_adresTextBox.Text = ""
            .PostcodeTextBox.Text = ""
            .PlaatsTextBox.Text = ""
            .Email_bedrijfTextBox.Text = ""
            .Telefoon_BedrijfTextBox.Text = ""
            .Fax_BedrijfTextBox.Text = ""
            .Bezoek_AdresTextBox.Text = ""
            .Bezoek_PostcodeTextBox.Text = ""
            .Bezoek_PlaatsTextBox.Text = ""
            .RechtspersoonTextBox.Text = ""
            .Type_BedrijfTextBox.Text = ""
            .LandTextBox.Text = ""
            .GeslachtComboBox.Text = ""
            .InitialenTextBox.Text = ""
            .VoorvoegselTextBox.Text = ""
            .AchternaamTextBox.Text = ""
            .Email_ContTextBox.Text = ""
            .Telefoon_ContTextBox.Text = ""
            .AfdelingTextBox.Text = ""
            .picLogo.Image = Nothing
            ' ShowLogoSelection shows the logo controls only when the grid has the logo columns
            ' the current mode needs, then stacks the other controls below them.
            ShowLogoSelection(frmKisMod, grdKlanten)
            .lblLogoGeselecteerdItem.Text = ""

            ' ShowDialog blocks until the dialog closes, so the text boxes read below hold the
            ' user's final input.
            .ShowDialog()
            If gsWizardAnswerSub = "ANNULEREN" Then Exit Sub

            '  establish a connection with database
            '
            Dim Connection As New OleDbConnection()

            '  Create a command string
            Dim sql As String = "select MAX(ID_Relatie) from " & gsKISTabelnaam

            '  create a command object from sql command
            '
            Dim Command As New OleDbCommand(sql)

            '  create a dataset
            '
            Dim ds As New DataSet

            '  create a data adapter
            '
            Dim da As New OleDbDataAdapter

            SyncLock Connection

                Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsKISDatabase

                '  open the connection
                '
                Connection.Open()

                '  add the connection to the command
                '
                Command.CommandType = CommandType.Text

                Command.Connection = Connection

                '  add the commmand to the dataadapter
                '
                da.SelectCommand = Command

                '  create a command builder so updates will be possible
                '
                Dim Daonly As New OleDbCommandBuilder(da)

                '  fill the dataset with tables
                '
                Try
                    da.Fill(ds)
                Catch ex As Exception
                    MsgBox("Het aanmaken van een nieuwe record gaat fout (ERR01)", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo DatawelOud
                End Try

                If ds.Tables.Count = 0 Then
                    MsgBox("Het aanmaken van een nieuwe record gaat fout (ERR02)", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo DatawelOud
                Else
                    '  Lekker selecteren
                    Dim liMaxId As Int32 = 0
                    ' An empty table, or one whose maximum is DBNull, gives 0, so the first record
                    ' gets ID 1.
                    If ds.Tables(0).Rows.Count = 0 Or IsDBNull(ds.Tables(0).Rows(0)(0)) Then
                        liMaxId = 0
                    Else
                        liMaxId = ds.Tables(0).Rows(0)(0)
                    End If

                    ' lsKisId holds the new ID as text: for a maximum of 41 it is 42.
                    lsKisId = CInt(liMaxId + 1)

                    ' The SELECT for the new ID is expected to find no row. It gives the adapter
                    ' the table's schema for NewRow, and a single-table SELECT from which the
                    ' command builder derives the INSERT used by Update.
                    sql = "select * from " & gsKISTabelnaam & " WHERE ID_Relatie=" & lsKisId

                    '  create a command object from sql command
                    '
                    Command = New OleDbCommand(sql)
                    Command.CommandType = CommandType.Text

                    Command.Connection = Connection

                    '  add the commmand to the dataadapter
                    '
                    da.SelectCommand = Command

                    '  create a command builder so updates will be possible
                    '
                    Daonly = New OleDbCommandBuilder(da)

                    '  fill the dataset with tables
                    '
                    Try
                        da.Fill(ds)
                    Catch ex As Exception
                        MsgBox("Het aanmaken van een nieuwe record gaat fout (ERR03)", MsgBoxStyle.Information, gsSoftwareNaam)
                        GoTo DatawelOud
                    End Try

                    If ds.Tables.Count = 0 Then
                        MsgBox("Het aanmaken van een nieuwe record gaat fout (ERR04)", MsgBoxStyle.Information, gsSoftwareNaam)
                        GoTo DatawelOud
                    Else


                        '  en nu het toevoegen zelf
                        Dim newRow As DataRow

                        Try
                            newRow = ds.Tables(0).NewRow()

                            ' Bedrijf through Plaats are written without checks, so a table
                            ' missing one of them ends in the ERR04 message. Every other field is
                            ' written only when its column exists.
                            newRow("ID_Relatie") = lsKisId
                            newRow("Bedrijf") = .BedrijfTextBox.Text
                            newRow("Klantnummer") = .KlantnummerTextBox.Text
                            newRow("Crediteurnummer") = .CrediteurnummerTextBox.Text
                            newRow("correspondentie_adres") = .Correspondentie_adresTextBox.Text
                            newRow("Postcode") = .PostcodeTextBox.Text
                            newRow("Plaats") = .PlaatsTextBox.Text
                            If ds.Tables(0).Columns.Contains("Email_bedrijf") Then newRow("Email_bedrijf") = .Email_bedrijfTextBox.Text
                            If ds.Tables(0).Columns.Contains("Telefoon_Bedrijf") Then newRow("Telefoon_Bedrijf") = .Telefoon_BedrijfTextBox.Text
                            If ds.Tables(0).Columns.Contains("Fax_Bedrijf") Then newRow("Fax_Bedrijf") = .Fax_BedrijfTextBox.Text
                            If ds.Tables(0).Columns.Contains("Bezoek_Adres") Then newRow("Bezoek_Adres") = .Bezoek_AdresTextBox.Text
                            If ds.Tables(0).Columns.Contains("Bezoek_Postcode") Then newRow("Bezoek_Postcode") = .Bezoek_PostcodeTextBox.Text
                            If ds.Tables(0).Columns.Contains("Bezoek_Plaats") Then newRow("Bezoek_Plaats") = .Bezoek_PlaatsTextBox.Text
                            If ds.Tables(0).Columns.Contains("Rechtspersoon") Then newRow("Rechtspersoon") = .RechtspersoonTextBox.Text
                            If ds.Tables(0).Columns.Contains("Type_Bedrijf") Then newRow("Type_Bedrijf") = .Type_BedrijfTextBox.Text
                            If ds.Tables(0).Columns.Contains("Land") Then newRow("Land") = .LandTextBox.Text
                            If ds.Tables(0).Columns.Contains("Geslacht") Then newRow("Geslacht") = .GeslachtComboBox.Text
                            If ds.Tables(0).Columns.Contains("Initialen") Then newRow("Initialen") = .InitialenTextBox.Text
                            If ds.Tables(0).Columns.Contains("Voorvoegsel") Then newRow("Voorvoegsel") = .VoorvoegselTextBox.Text
                            If ds.Tables(0).Columns.Contains("Achternaam") Then newRow("Achternaam") = .AchternaamTextBox.Text
                            If ds.Tables(0).Columns.Contains("Email_Cont") Then newRow("Email_Cont") = .Email_ContTextBox.Text
                            If ds.Tables(0).Columns.Contains("Telefoon_Cont") Then newRow("Telefoon_Cont") = .Telefoon_ContTextBox.Text
                            If ds.Tables(0).Columns.Contains("Afdeling") Then newRow("Afdeling") = .AfdelingTextBox.Text

                            '  Logo importeren?
                            Dim llSaveLogo As Boolean = False
                            ' A logo is saved only when the dialog's selected-item label is not
                            ' empty and the table has the columns the current mode needs. SaveLogo
                            ' gets -1 as the row index because the new record has no grid row yet.
                            If gsRALVORIAAlgemeen.LogoKisModus = "2" Then
                                'LogoName
                                If ds.Tables(0).Columns.Contains("LogoName") AndAlso .lblLogoGeselecteerdItem.Text <> "" Then llSaveLogo = True
                            Else
                                If ds.Tables(0).Columns.Contains("Logo") AndAlso ds.Tables(0).Columns.Contains("LogoName") AndAlso .lblLogoGeselecteerdItem.Text <> "" Then llSaveLogo = True
                            End If


                            If llSaveLogo Then
                                SaveLogo(.lblLogoGeselecteerdItem.Text, newRow, -1, lsKisId, .BedrijfTextBox.Text)
                            End If

                            ' The row joins the table only after all fields and the logo are set,
                            ' so a failure above leaves nothing to insert.
                            ds.Tables(0).Rows.Add(newRow)
                        Catch

                            MsgBox("Het aanmaken van een nieuwe record gaat fout (ERR04)", MsgBoxStyle.Information, gsSoftwareNaam)
                            GoTo DatawelOud
                        End Try


                        Try
                            ' Update sends the added row to the database as an INSERT. bCommit is
                            ' set only when Update did not throw.
                            da.Update(ds)
                        Catch ex As Exception
                            MsgBox("Het aanmaken van een nieuwe record gaat fout (ERR05)", MsgBoxStyle.Information, gsSoftwareNaam)
                            GoTo DatawelOud
                        End Try
                        bCommit = True
                    End If

                End If

' Shared cleanup for success and every failure after the connection was opened.
DatawelOud:

                '  Cleanup
                ds.Dispose()
                Connection.Close()
                Command.Dispose()
                da.Dispose()
            End SyncLock

        End With

        Cursor.Current = Cursors.Default

        Application.DoEvents()

        If bCommit Then
            ' A full reload shows the new record. No particular row is reselected, because
            ' lsLastSelected is empty.
            LoadDbKIS(gsKISDatabase, "", IERR)
        End If



    End Sub


    ''' <summary>
    ''' Edits the current customer. The dialog is filled from the grid row through GetDBField. After
    ''' the dialog closes, the record is reread by ID_Relatie, updated from the dialog and saved.
    ''' The grid cells are then overwritten, so no reload is needed.
    ''' </summary>
    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click, tstrpMnEdit.Click
        Dim myImage As Drawing.Image

        If grdKlanten.SelectedRows.Count = 0 Then

            MsgBox("Geen klant geselecteerd!", MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub

        End If
        Dim liCurRow As Int32 = -1
        Try
            ' If there is no current row, liCurRow stays -1.
            liCurRow = grdKlanten.CurrentRow.Index
        Catch ex As Exception

        End Try

        Dim lsKisId As String
        lsKisId = grdKlanten.Item("ID_Relatie", liCurRow).Value


        '  Wijzigen klant
        '
        gsWizardAnswerSub = "WIJZIG"
        Dim bCommit As Boolean = False

        Dim frmKisMod As New KisModify

        With frmKisMod

            ' The flag stays raised for as long as the dialog is open, so selection changes in the
            ' grid are ignored until it closes.
            gbNietReageren = True

            .BedrijfTextBox.Text = ""
            .KlantnummerTextBox.Text = ""
            .CrediteurnummerTextBox.Text = ""
            .Correspondentie_adresTextBox.Text = ""
            .PostcodeTextBox.Text = ""
            .PlaatsTextBox.Text = ""
            .Email_bedrijfTextBox.Text = ""
            .Telefoon_BedrijfTextBox.Text = ""
            .Fax_BedrijfTextBox.Text = ""
            .Bezoek_AdresTextBox.Text = ""
            .Bezoek_PostcodeTextBox.Text = ""
            .Bezoek_PlaatsTextBox.Text = ""
            .RechtspersoonTextBox.Text = ""
            .Type_BedrijfTextBox.Text = ""
            .LandTextBox.Text = ""
            .GeslachtComboBox.Text = ""
            .InitialenTextBox.Text = ""
            .VoorvoegselTextBox.Text = ""
            .AchternaamTextBox.Text = ""
            .Email_ContTextBox.Text = ""
            .Telefoon_ContTextBox.Text = ""
            .AfdelingTextBox.Text = ""

            ' GetDBField matches column names without regard to case and returns an empty string
            ' for a missing column or a null cell, so optional columns just leave their boxes
            ' blank.
            .BedrijfTextBox.Text = GetDBField("Bedrijf", liCurRow)
            .KlantnummerTextBox.Text = GetDBField("Klantnummer", liCurRow)
            .CrediteurnummerTextBox.Text = GetDBField("Crediteurnummer", liCurRow)
            .Correspondentie_adresTextBox.Text = GetDBField("correspondentie_adres", liCurRow)
            .PostcodeTextBox.Text = GetDBField("Postcode", liCurRow)
            .PlaatsTextBox.Text = GetDBField("Plaats", liCurRow)
            .Email_bedrijfTextBox.Text = GetDBField("Email_bedrijf", liCurRow)
            .Telefoon_BedrijfTextBox.Text = GetDBField("Telefoon_Bedrijf", liCurRow)
            .Fax_BedrijfTextBox.Text = GetDBField("Fax_Bedrijf", liCurRow)
            .Bezoek_AdresTextBox.Text = GetDBField("Bezoek_Adres", liCurRow)
            .Bezoek_PostcodeTextBox.Text = GetDBField("Bezoek_Postcode", liCurRow)
            .Bezoek_PlaatsTextBox.Text = GetDBField("Bezoek_Plaats", liCurRow)
            .RechtspersoonTextBox.Text = GetDBField("Rechtspersoon", liCurRow)
            .Type_BedrijfTextBox.Text = GetDBField("Type_Bedrijf", liCurRow)
            .LandTextBox.Text = GetDBField("Land", liCurRow)
            ' Stored gender values are mapped to the combo's two entries. Exactly M, or a value
            ' starting with dhr in any case, becomes Dhr.; exactly V, or a value starting with
            ' mevr, becomes Mevr. Anything else becomes blank. Here the M and V tests are
            ' case-sensitive, unlike in the selection handler, so a lowercase m gives blank.
            Dim lsGeslacht As String = GetDBField("Geslacht", liCurRow)
            If lsGeslacht = "M" Or lsGeslacht.ToLower.StartsWith("dhr") Then
                lsGeslacht = "Dhr."
            ElseIf lsGeslacht = "V" Or lsGeslacht.ToLower.StartsWith("mevr") Then
                lsGeslacht = "Mevr."
            Else
                lsGeslacht = ""
            End If

            .GeslachtComboBox.Text = lsGeslacht
            .InitialenTextBox.Text = GetDBField("Initialen", liCurRow)
            .VoorvoegselTextBox.Text = GetDBField("Voorvoegsel", liCurRow)
            .AchternaamTextBox.Text = GetDBField("Achternaam", liCurRow)
            .Email_ContTextBox.Text = GetDBField("Email_cont", liCurRow)
            .Telefoon_ContTextBox.Text = GetDBField("Telefoon_Cont", liCurRow)
            .AfdelingTextBox.Text = GetDBField("Afdeling", liCurRow)

            '  Default logo items eerst uitzetten
            ShowLogoSelection(frmKisMod, grdKlanten)


            ' The preview uses the same two storage modes as the main form but fits a 332 by 109
            ' box. A 664 by 109 image gives ratio1 0.5 and ratio2 1, so it shows at 332 by 54; the
            ' 54.5 height is rounded to even on conversion.
            If gsRALVORIAAlgemeen.LogoKisModus = "2" Then

                Dim liError As Int32 = 0
                Dim lsLogoName As String = ""
                Try
                    ' The logo name is read from CurrentRow rather than by liCurRow. Both point to
                    ' the same row here, because liCurRow came from CurrentRow.
                    lsLogoName = grdKlanten.CurrentRow.Cells("LogoName").Value
                Catch ex As Exception

                End Try
                If Not IsNothing(lsLogoName) AndAlso lsLogoName <> "" Then
                    Dim lsFile As String = gsKISDatabase
                    lsFile = lsFile.Substring(0, lsFile.LastIndexOf("\") + 1) & "Logos\"
                    If IO.File.Exists(lsFile & lsLogoName) Then
                        liError = 0
                        Try
                            myImage = LaadLogoBestand(lsFile & lsLogoName)
                        Catch ex As Exception
                            liError = 1
                        End Try
                        If liError = 0 Then
                            Dim NewWidth As Int32
                            Dim NewHeight As Int32
                            Dim ratio1 As Double = CDbl(332) / myImage.Width
                            Dim ratio2 As Double = CDbl(109) / myImage.Height
                            If ratio2 < ratio1 Then
                                NewWidth = myImage.Width * ratio2
                                NewHeight = myImage.Height * ratio2

                            Else
                                NewWidth = myImage.Width * ratio1
                                NewHeight = myImage.Height * ratio1

                            End If
                            ' Zet het plaatje
                            .picLogo.SizeMode = PictureBoxSizeMode.StretchImage
                            .picLogo.Height = NewHeight
                            .picLogo.Width = NewWidth
                            .picLogo.Image = myImage
                        End If

                    End If
                End If

            Else
                Try
                    ' In byte mode any failure, such as a missing Logo column or a null cell, is
                    ' swallowed and the preview stays empty. Image.FromStream needs its stream for
                    ' the image's lifetime, and ms is left open accordingly.
                    Dim myByteArray As Byte() = grdKlanten.Item("Logo", liCurRow).Value

                    '  Toon plaatje

                    Dim ms As IO.MemoryStream = New IO.MemoryStream(myByteArray)
                    myImage = Drawing.Image.FromStream(ms)

                    Dim NewWidth As Int32
                    Dim NewHeight As Int32
                    Dim ratio1 As Double = CDbl(332) / myImage.Width
                    Dim ratio2 As Double = CDbl(109) / myImage.Height
                    If ratio2 < ratio1 Then
                        NewWidth = myImage.Width * ratio2
                        NewHeight = myImage.Height * ratio2

                    Else
                        NewWidth = myImage.Width * ratio1
                        NewHeight = myImage.Height * ratio1

                    End If
                    ' Zet het plaatje
                    .picLogo.SizeMode = PictureBoxSizeMode.StretchImage
                    .picLogo.Height = NewHeight
                    .picLogo.Width = NewWidth
                    .picLogo.Image = myImage

                Catch ex As Exception

                End Try
            End If

            ' A non-empty value in this label after the dialog closes is passed to SaveLogo.
            ' There, [EMPTY] removes the logo, and any other value is taken as the path of a new
            ' logo file.
            .lblLogoGeselecteerdItem.Text = ""

            .ShowDialog()
            gbNietReageren = False

            If gsWizardAnswerSub = "ANNULEREN" Then Exit Sub

            '  establish a connection with database
            '
            Dim Connection As New OleDbConnection()

            '  Create a command string
            '
            Dim sql As String = "select * from " & gsKISTabelnaam & " WHERE ID_Relatie=?"

            '  create a command object from sql command
            '
            Dim Command As New OleDbCommand(sql)
            ' Positional binding again: the single ? receives the ID text read from the grid
            ' before the dialog opened.
            Command.Parameters.AddWithValue("@ID_Relatie", lsKisId)

            '  create a dataset
            '
            Dim ds As New DataSet

            '  create a data adapter
            '
            Dim da As New OleDbDataAdapter

            SyncLock Connection
                Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsKISDatabase

                '  open the connection
                '
                Connection.Open()

                '  add the connection to the command
                '
                Command.CommandType = CommandType.Text

                Command.Connection = Connection

                '  add the commmand to the dataadapter
                '
                da.SelectCommand = Command

                '  create a command builder so updates will be possible
                '
                Dim Daonly As New OleDbCommandBuilder(da)

                '  fill the dataset with tables
                '
                Try
                    da.Fill(ds)
                Catch ex As Exception
                    MsgBox("Record niet te vinden in database (ERR01).", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo DatawelOud
                End Try

                '  Do we have data?
                If ds.Tables.Count = 0 Then

                    MsgBox("Record niet te vinden in database (ERR02).", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo DatawelOud
                End If

                '  Modify record

                Dim newRow As DataRow

                Try
                    ' Rows(0) is the reread record. If no row matches the ID, the index throws,
                    ' and ERR04 is shown with the exception text.
                    newRow = ds.Tables(0).Rows(0)

                    newRow("Bedrijf") = .BedrijfTextBox.Text
                    newRow("Klantnummer") = .KlantnummerTextBox.Text
                    newRow("Crediteurnummer") = .CrediteurnummerTextBox.Text
                    newRow("correspondentie_adres") = .Correspondentie_adresTextBox.Text
                    newRow("Postcode") = .PostcodeTextBox.Text
                    newRow("Plaats") = .PlaatsTextBox.Text
                    If ds.Tables(0).Columns.Contains("Email_bedrijf") Then newRow("Email_bedrijf") = .Email_bedrijfTextBox.Text
                    If ds.Tables(0).Columns.Contains("Telefoon_Bedrijf") Then newRow("Telefoon_Bedrijf") = .Telefoon_BedrijfTextBox.Text
                    If ds.Tables(0).Columns.Contains("Fax_Bedrijf") Then newRow("Fax_Bedrijf") = .Fax_BedrijfTextBox.Text
                    If ds.Tables(0).Columns.Contains("Bezoek_Adres") Then newRow("Bezoek_Adres") = .Bezoek_AdresTextBox.Text
                    If ds.Tables(0).Columns.Contains("Bezoek_Postcode") Then newRow("Bezoek_Postcode") = .Bezoek_PostcodeTextBox.Text
                    If ds.Tables(0).Columns.Contains("Bezoek_Plaats") Then newRow("Bezoek_Plaats") = .Bezoek_PlaatsTextBox.Text
                    If ds.Tables(0).Columns.Contains("Rechtspersoon") Then newRow("Rechtspersoon") = .RechtspersoonTextBox.Text
                    If ds.Tables(0).Columns.Contains("Type_Bedrijf") Then newRow("Type_Bedrijf") = .Type_BedrijfTextBox.Text
                    If ds.Tables(0).Columns.Contains("Land") Then newRow("Land") = .LandTextBox.Text
                    If ds.Tables(0).Columns.Contains("Geslacht") Then newRow("Geslacht") = .GeslachtComboBox.Text
                    If ds.Tables(0).Columns.Contains("Initialen") Then newRow("Initialen") = .InitialenTextBox.Text
                    If ds.Tables(0).Columns.Contains("Voorvoegsel") Then newRow("Voorvoegsel") = .VoorvoegselTextBox.Text
                    If ds.Tables(0).Columns.Contains("Achternaam") Then newRow("Achternaam") = .AchternaamTextBox.Text
                    If ds.Tables(0).Columns.Contains("Email_Cont") Then newRow("Email_Cont") = .Email_ContTextBox.Text
                    If ds.Tables(0).Columns.Contains("Telefoon_Cont") Then newRow("Telefoon_Cont") = .Telefoon_ContTextBox.Text
                    If ds.Tables(0).Columns.Contains("Afdeling") Then newRow("Afdeling") = .AfdelingTextBox.Text

                    '  Logo importeren?
                    Dim llSaveLogo As Boolean = False

                    If gsRALVORIAAlgemeen.LogoKisModus = "2" Then
                        'LogoName
                        If ds.Tables(0).Columns.Contains("LogoName") AndAlso .lblLogoGeselecteerdItem.Text <> "" Then llSaveLogo = True
                    Else
                        If ds.Tables(0).Columns.Contains("Logo") AndAlso ds.Tables(0).Columns.Contains("LogoName") AndAlso .lblLogoGeselecteerdItem.Text <> "" Then llSaveLogo = True
                    End If


                    If llSaveLogo Then
                        ' SaveLogo also gets the grid row index, so it can delete the old logo
                        ' file and update the grid's Logo and LogoName cells.
                        SaveLogo(.lblLogoGeselecteerdItem.Text, newRow, liCurRow, lsKisId, .BedrijfTextBox.Text)
                    End If

                Catch ex As Exception
                    MsgBox("Het wijzigen van de record gaat fout (ERR04). Reden: " & ex.Message.ToString, MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo DatawelOud
                End Try

                Try
                    ' Update sends the modified row as an UPDATE, which the command builder
                    ' derives from the single-table SELECT by ID.
                    da.Update(ds)
                Catch ex As Exception
                    MsgBox("Het wijzigen van de record gaat fout (ERR05). Reden: " & ex.Message.ToString, MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo DatawelOud
                End Try

                ' Grid cells are written only after the database update succeeded. The first
                ' missing column ends the block silently and leaves later cells unchanged. The
                ' labels are then rebuilt from the new values.
                Try
                    grdKlanten.Item("Bedrijf", liCurRow).Value = .BedrijfTextBox.Text
                    grdKlanten.Item("Klantnummer", liCurRow).Value = .KlantnummerTextBox.Text
                    grdKlanten.Item("Crediteurnummer", liCurRow).Value = .CrediteurnummerTextBox.Text
                    grdKlanten.Item("correspondentie_adres", liCurRow).Value = .Correspondentie_adresTextBox.Text
                    grdKlanten.Item("Postcode", liCurRow).Value = .PostcodeTextBox.Text
                    grdKlanten.Item("Plaats", liCurRow).Value = .PlaatsTextBox.Text
                    grdKlanten.Item("Email_bedrijf", liCurRow).Value = .Email_bedrijfTextBox.Text
                    grdKlanten.Item("Telefoon_Bedrijf", liCurRow).Value = .Telefoon_BedrijfTextBox.Text
                    grdKlanten.Item("Fax_Bedrijf", liCurRow).Value = .Fax_BedrijfTextBox.Text
                    grdKlanten.Item("Bezoek_Adres", liCurRow).Value = .Bezoek_AdresTextBox.Text
                    grdKlanten.Item("Bezoek_Postcode", liCurRow).Value = .Bezoek_PostcodeTextBox.Text
                    grdKlanten.Item("Bezoek_Plaats", liCurRow).Value = .Bezoek_PlaatsTextBox.Text
                    grdKlanten.Item("Rechtspersoon", liCurRow).Value = .RechtspersoonTextBox.Text
                    grdKlanten.Item("Type_Bedrijf", liCurRow).Value = .Type_BedrijfTextBox.Text
                    grdKlanten.Item("Land", liCurRow).Value = .LandTextBox.Text
                    grdKlanten.Item("Geslacht", liCurRow).Value = .GeslachtComboBox.Text
                    grdKlanten.Item("Initialen", liCurRow).Value = .InitialenTextBox.Text
                    grdKlanten.Item("Voorvoegsel", liCurRow).Value = .VoorvoegselTextBox.Text
                    grdKlanten.Item("Achternaam", liCurRow).Value = .AchternaamTextBox.Text
                    grdKlanten.Item("Email_cont", liCurRow).Value = .Email_ContTextBox.Text
                    grdKlanten.Item("Telefoon_Cont", liCurRow).Value = .Telefoon_ContTextBox.Text
                    grdKlanten.Item("Afdeling", liCurRow).Value = .AfdelingTextBox.Text

                    grdKlanten_SelectionChanged(sender, e)

                Catch ex As Exception
                End Try

' Shared cleanup for success and every failure after the connection was opened.
DatawelOud:
                '  Cleanup
                ds.Dispose()
                Connection.Close()
                Command.Dispose()
                da.Dispose()
            End SyncLock
        End With

        Cursor.Current = Cursors.Default
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Returns the value of grid cell (lsField, liRow) as text. lsField is first replaced by the
    ''' grid column whose name equals it, ignoring case. A missing column, a bad row index or a null
    ''' value leaves the result empty, because each failing statement is skipped.
    ''' </summary>
    Public Function GetDBField(lsField As Object, liRow As Object) As String
        '  Bepaal deze waarde
        '
        Dim lsWaarde As String = ""
        On Error Resume Next
        ' Mono finds a grid column by the exact case of its name; callers name some in other case.
        For Each loKolom As DataGridViewColumn In grdKlanten.Columns
            ' If two column names differ only in case, the last one in column order is used.
            If String.Equals(loKolom.Name, CStr(lsField), StringComparison.OrdinalIgnoreCase) Then lsField = loKolom.Name
        Next
        lsWaarde = grdKlanten.Item(lsField, liRow).Value
        On Error GoTo 0
        Return lsWaarde

    End Function

    ''' <summary>
    ''' Returns an independent Bitmap copy of the file. The source image is disposed when the Using
    ''' block ends, so the caller owns, and must dispose, only the returned image.
    ''' </summary>
    Private Function LaadLogoBestand(lsBestand As String) As Drawing.Image
        Using loBron As Drawing.Image = Drawing.Image.FromFile(lsBestand)
            Return New Drawing.Bitmap(loBron)
        End Using
    End Function

    ''' <summary>
    ''' Stores a chosen logo for one record and keeps the data row (and, for an existing grid row,
    ''' the grid cells) in step. A FileLogo of [EMPTY], in any case, clears the logo; any other
    ''' value is the path of a file to copy into the Logos folder beside the database. SelectedRow
    ''' -1 means a new record with no grid row. Any unexpected exception ends the method with the
    ''' TEKST(4109) message.
    ''' </summary>
    Public Sub SaveLogo(FileLogo As [String], ByRef newRow As DataRow, SelectedRow As Int32, ID As String, Bedrijfsnaam As String)
        '  -------------------------------------------------------
        '  Opslaan logo
        '  -------------------------------------------------------

        Try
            '  Afbeelding opslaan
            '  -------------------
            '  Als FileLogo = [EMPTY] dan verwijderen
            '  Path database
            Dim lsPad As String = gsKISDatabase
            lsPad = lsPad.Substring(0, lsPad.LastIndexOf("\") + 1) & "Logos\"
            If FileLogo.ToUpper = "[EMPTY]" Then
                ' For an existing record, the file named by its current LogoName is deleted first.
                ' A failed delete is ignored.
                If SelectedRow > -1 Then
                    '  Oude file verwijderen
                    Dim lsOldFileName As String = GetDBField("LogoName", SelectedRow)
                    If IO.File.Exists(lsPad & lsOldFileName) Then
                        Try
                            IO.File.Delete(lsPad & lsOldFileName)
                        Catch ex As Exception
                            ' continue 
                        End Try
                    End If
                End If

                ' In file-name mode only LogoName is cleared; in other modes the stored bytes are
                ' cleared as well.
                If gsRALVORIAAlgemeen.LogoKisModus <> "2" Then newRow("Logo") = Nothing
                newRow("LogoName") = ""
                If SelectedRow > -1 Then
                    If gsRALVORIAAlgemeen.LogoKisModus <> "2" Then grdKlanten.Item("Logo", SelectedRow).Value = Nothing
                    grdKlanten.Item("LogoName", SelectedRow).Value = ""
                End If

            Else


                '  Naar database (tabel KIS in database)
                Dim lsExt As String = FileLogo.Substring(FileLogo.LastIndexOf("."))
                Dim lsBicId As String = ID
                Dim lsClean As String = Bedrijfsnaam

wDoorGaan:

                ' Removes the characters Windows forbids in file names from the company name,
                ' restarting the scan through wDoorGaan after each removal. With the name A/B:C,
                ' ID 42 and the file logo.png, the stored name becomes ABC_42.png.
                For liLenX As Int32 = 1 To Len("\/:*?""<>|")
                    Dim liFnd As Int32 = InStr(1, lsClean, Mid("\/:*?""<>|", liLenX, 1))
                    If liFnd > 0 Then
                        lsClean = Mid(lsClean, 1, liFnd - 1) & Mid(lsClean, liFnd + 1)
                        GoTo wDoorGaan

                    End If

                Next
                lsClean &= "_" & lsBicId & lsExt

                ' A missing Logos folder is created with a rule that gives Everyone full control,
                ' inherited by subfolders and files. A failure is reported with TEKST(4107), and
                ' the copy below is still attempted.
                If Not IO.Directory.Exists(lsPad) Then
                    Try
                        Dim dirSec As New System.Security.AccessControl.DirectorySecurity()

                        Dim permission As New System.Security.AccessControl.FileSystemAccessRule("Everyone", System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.InheritanceFlags.ContainerInherit Or
                                                                          System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow)
                        dirSec.AddAccessRule(permission)
                        IO.Directory.CreateDirectory(lsPad, dirSec)

                    Catch ex As Exception
                        MsgBox(TEKST(4107) & " " & ex.Message.ToString, MsgBoxStyle.Information, gsSoftwareNaam)
                    End Try
                End If

                ' An existing file with the target name is deleted before the copy. Copy is also
                ' told to overwrite, so either step alone replaces the file.
                If IO.File.Exists(lsPad & lsClean) Then
                    '  Oude file verwijderen, en nieuwe kopie met het nieuwe logo eronder daarvoor
                    Try
                        '  achterliggende bestand verwijderen
                        IO.File.Delete(lsPad & lsClean)

                    Catch ex As Exception

                    End Try
                End If
                '
                Try
                    IO.File.Copy(FileLogo, lsPad & lsClean, True)
                Catch ex As Exception
                    MsgBox(TEKST(4108) & " " & ex.Message.ToString, MsgBoxStyle.Information, gsSoftwareNaam)
                End Try
                ' LogoName is set whether or not the copy succeeded, and the grid cell follows for
                ' an existing row.
                newRow("LogoName") = lsClean
                If SelectedRow > -1 Then
                    grdKlanten.Item("LogoName", SelectedRow).Value = lsClean

                End If


                ' Outside file-name mode, the source file's bytes are also stored in the Logo
                ' column and, for an existing row, in its grid cell, which the selection handler
                ' reads to show the logo.
                If gsRALVORIAAlgemeen.LogoKisModus <> "2" Then
                    Dim imageBinaryReader As IO.FileStream
                    imageBinaryReader = New IO.FileStream(FileLogo, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                    Dim arrImageData As Byte() = New Byte(CInt(imageBinaryReader.Length() - 1)) {}
                    imageBinaryReader.Read(arrImageData, 0, CInt(imageBinaryReader.Length))
                    imageBinaryReader.Close()
                    newRow("Logo") = arrImageData
                    If SelectedRow > -1 Then
                        grdKlanten.Item("Logo", SelectedRow).Value = arrImageData

                    End If
                End If

            End If

        Catch ex As Exception
            MsgBox(TEKST(4109) & " " & ex.Message.ToString, MsgBoxStyle.Information, gsSoftwareNaam)
        End Try


    End Sub

    ''' <summary>
    ''' Shows the logo controls when the grid has the columns the current LogoKisModus needs, then
    ''' stacks the contact fields, the buttons and the form height downward from y 320. With logo
    ''' columns the block takes 121 units: the Label7 row is at 441, the buttons at 594, and the
    ''' form's height is 594 plus the OK button height plus 50. Without them the buttons land at
    ''' 473.
    ''' </summary>
    Public Sub ShowLogoSelection(ByRef frmKisMod As KisModify, grdKlanten As DataGridView)
        Dim liY As Int32 = 320
        With frmKisMod
            ' Dropping onto the form is turned on only together with the logo controls.
            .AllowDrop = False

            ' The selected-item label is hidden here and is not shown again below; it only carries
            ' the chosen path back to the caller.
            .lblLogoGeselecteerdItem.Visible = False
            .lblLogo.Visible = False
            .picLogo.Visible = False
            .btnLogoSelect.Visible = False
            .btnLogoDelete.Visible = False
            Try


                Dim lsColNameCheck As Boolean = False

                If gsRALVORIAAlgemeen.LogoKisModus = "2" Then
                    'LogoName
                    If grdKlanten.Columns.Contains("LogoName") Then lsColNameCheck = True
                Else
                    If grdKlanten.Columns.Contains("Logo") AndAlso grdKlanten.Columns.Contains("LogoName") Then lsColNameCheck = True
                End If


                If lsColNameCheck Then

                    .lblLogoGeselecteerdItem.Top = liY
                    .lblLogo.Top = liY

                    ' picLogo sits 2 units above the label row, and the delete button sits below
                    ' the select button with a 10-unit gap.
                    .picLogo.Top = liY - 2
                    .btnLogoSelect.Top = liY + 2
                    .btnLogoDelete.Top = liY + .btnLogoSelect.Height + 10

                    .lblLogo.Visible = True

                    .picLogo.Visible = True
                    .btnLogoSelect.Visible = True
                    .btnLogoDelete.Visible = True
                    liY += 121
                    .AllowDrop = True


                End If

            Catch ex As Exception

            End Try


            ' Each following row is 30 units below the previous one. Only liY sets the vertical
            ' order, so moving a row means changing its offset here.
            .Label7.Top = liY
            .Label15.Top = liY + 11
            liY += 30

            '  Geslacht
            .GeslachtLabel.Top = liY
            .GeslachtComboBox.Top = liY - 2

            '  Initials
            .InitialenLabel.Top = liY
            .InitialenTextBox.Top = liY - 2

            liY += 30

            '  Achternaam
            .AchternaamLabel.Top = liY
            .VoorvoegselTextBox.Top = liY - 2

            .AchternaamTextBox.Top = liY - 2

            liY += 30

            .Email_ContLabel.Top = liY
            .Email_ContTextBox.Top = liY - 2
            liY += 30

            .Telefoon_ContLabel.Top = liY
            .Telefoon_ContTextBox.Top = liY - 2

            ' Telefoon and Afdeling share one row at the same y.
            .AfdelingLabel.Top = liY
            .AfdelingTextBox.Top = liY - 2

            liY += 33
            .btnOK.Top = liY
            .btnCancel.Top = liY

            liY += (.btnOK.Height + 50)
            .Height = liY
            ' Button and label texts come from TEKST by number.
            .btnLogoSelect.Text = TEKST(4103)
            .btnLogoDelete.Text = TEKST(4104)
            .lblLogo.Text = TEKST(4105)


        End With
    End Sub
End Class
