' Builds a printable lab order in the form's text control and saves it as a PDF in an
' Analyseopdrachten folder beside the input order file. Callers set the properties first, then
' call PrintLabopdracht, which reads the file named by BestandsnaamOpdrachtbestand. A name ending
' in _DETECT.XML is read as CRLF-separated lines by position. Any other name is loaded as XML into
' a DataSet through the schema in XSDOpdrachtbestandToUse, with an optional offer file that maps
' package codes to descriptions. Both layouts fill tables through EnterCellText and read values
' through GetDataField, and the Change handler tracks the page count so a sample block that runs
' onto a new page can be moved to start on it.
Imports System.Xml
Imports System.Globalization.CultureInfo

''' <summary>
''' A form that hosts TXText_Formulier; Load and SizeChanged size the control, PrintLabopdracht
''' fills and saves it, and its Change handler feeds the page-break logic through noPages and
''' lbPageScheiding.
''' </summary>
Public Class InzienLabOpdracht

    ''' <summary>
    ''' Full path of the order file; PrintLabopdracht needs it set and containing a backslash,
    ''' because the output name and folder are cut from it around the last backslash.
    ''' </summary>
    Private lsOpdrachtBestandNaam As String
    Private lsStatus As String
    ''' <summary>
    ''' Printed only in the _DETECT.XML layout; the XML layout takes its creation date from the
    ''' DatumLabOpdracht field instead.
    ''' </summary>
    Private lsDatumAanmaak As String
    ''' <summary>
    ''' Laboratory name, placed with lsProjnaam in the bold title line that both layouts write
    ''' first.
    ''' </summary>
    Private lsLaboratorium As String
    ''' <summary>
    ''' Schema path for the XML layout; when it is empty PrintLabopdracht returns NOTOK before the
    ''' order file is parsed as XML.
    ''' </summary>
    Private lsXSDOpdrachtbestandToUse As String
    Private lsProjnaam As String

    ''' <summary>
    ''' File name of the offer file; it is appended directly to DirConfigCentraal, so that argument
    ''' must end with a path separator.
    ''' </summary>
    Private lsAanbodbestand As String
    ''' <summary>
    ''' Full path of the offer file's schema; this file and the offer file must both exist before
    ''' package descriptions are looked up.
    ''' </summary>
    Private lsAanbodbestandXSD As String

    ''' <summary>
    ''' Page count last seen by the Change handler; it starts at 1 for a fresh document.
    ''' </summary>
    Private noPages As Integer = 1
    ''' <summary>
    ''' Set by the Change handler when the page count changes; cleared before each sample block, so
    ''' afterwards it tells whether writing that block changed the page count.
    ''' </summary>
    Private lbPageScheiding As Boolean = False

    ''' <summary>
    ''' The write-only setters only store the caller's inputs in the ls fields; PrintLabopdracht
    ''' reads those fields, so they must be set before it runs.
    ''' </summary>
    Public WriteOnly Property BestandsnaamOpdrachtbestand() As String
        Set(ByVal Value As String)
            lsOpdrachtBestandNaam = Value
        End Set
    End Property

    Public WriteOnly Property Status() As String
        Set(ByVal Value As String)
            lsStatus = Value
        End Set
    End Property

    Public WriteOnly Property DatumAanmaak() As String
        Set(ByVal Value As String)
            lsDatumAanmaak = Value
        End Set
    End Property

    Public WriteOnly Property Laboratorium() As String
        Set(ByVal Value As String)
            lsLaboratorium = Value
        End Set
    End Property

    Public Property XSDOpdrachtbestandToUse() As String
        Get
            Return lsXSDOpdrachtbestandToUse
        End Get
        Set(ByVal Value As String)
            lsXSDOpdrachtbestandToUse = Value
        End Set
    End Property

    Public WriteOnly Property Projnaam() As String
        Set(ByVal Value As String)
            lsProjnaam = Value
        End Set
    End Property

    Public Property Aanbodbestand() As String
        Get
            Return lsAanbodbestand
        End Get
        Set(ByVal Value As String)
            lsAanbodbestand = Value
        End Set
    End Property

    Public Property AanbodbestandXSD() As String
        Get
            Return lsAanbodbestandXSD
        End Get
        Set(ByVal Value As String)
            lsAanbodbestandXSD = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns OK after the PDF is saved, or NOTOK when the order file cannot be read, the XML
    ''' layout has no schema, no readable XML or no project row, or the save fails.
    ''' DirConfigCentraal is the folder prefix for the offer file. Text is appended to whatever
    ''' TXText_Formulier already holds, so the method expects a freshly loaded form.
    ''' </summary>
    Public Function PrintLabopdracht(ByVal lsModus As String, ByVal DirConfigCentraal As String) As String
        '**************************************************************************************
        'Procedure : PrintLabopdracht
        'Doel      : Printout van labopdracht
        'Parameter : lsModus 
        '               Rapporttype: LabOpdracht
        '               
        '*************************************************************************************

        Dim lsScripts() As String
        Dim lsStaal() As String
        Dim liStaal As Integer
        Dim lXMLDr As XmlTextReader
        Dim lXSDDr As XmlTextReader
        Dim lDS As System.Data.DataSet
        Dim lDS_AanbodPakket As System.Data.DataSet

        Dim dt As System.Data.DataTable
        Dim dr As DataRow
        Dim contactRowP As DataRow
        Dim contactRowT As DataRow
        Dim dr_packages As DataRow

        Dim dt_Aanbodpakket As System.Data.DataTable

        Dim i As Integer
        Dim kolomNr As Short
        Dim ls_xsd As String
        Dim lsTekst As String
        Dim lsHdrTekst As String
        Dim lsHdrTekstKlant As String
        Dim lsMonstername As String
        Dim liAantREgels As Short
        Dim lsAIn As String = ""
        Dim lsToepassing As String
        Dim lsAantBemons As Integer
        Dim liAantPrint As Integer
        Dim lsFont As String = "Arial"
        Dim lsPonN As String
        Dim liAantPagPonN As Integer
        Dim liRegelNr As Integer
        ' Document-wide settings before any text is written: Arial, grid lines on, a margin of
        ' 1000 on every side.
        TXText_Formulier.FontName = "Arial"
        TXText_Formulier.TableGridLines = True
        TXText_Formulier.PageMarginT = 1000
        TXText_Formulier.PageMarginB = 1000
        TXText_Formulier.PageMarginL = 1000
        TXText_Formulier.PageMarginR = 1000
        TXText_Formulier.TabIndex = 5
        TXText_Formulier.FormatSelection = True
        Dim liLengteText As String = TXText_Formulier.PageHeight.ToString
        liLengteText = CStr(CDbl(liLengteText) - 3450)
        Dim regel() As String
        Dim liLastRegel As Integer
        Dim lsAnalyse As String
        Dim liPos As Short
        Dim lbGereed As Boolean
        Dim lDRStaal As DataRow
        Dim omschr() As String
        Dim uitc() As String
        Dim lTotRows As Integer
        Dim lSTXTreader As System.IO.FileStream
        Dim IsNotBlancopage As Short = 0
        Dim stringStream As System.IO.FileStream
        Dim stringReader As System.IO.StreamReader
        Dim lTBMonsters As DataTable
        Dim lTBMonsterPakketten As DataTable
        Dim lTBPakketten As DataTable
        Dim lRow As DataRow
        Dim lRowP As DataRow
        Dim lRowPP As DataRow
        Dim lsTemp As String

        Dim lsPDFOutputFilenaam As String
        Dim lsPDFDir As String
        Dim createFile As String = "OK"

        ' The suffix test is case-sensitive: a name ending in _detect.xml goes to the XML branch.
        If lsOpdrachtBestandNaam.EndsWith("_DETECT.XML") Then
            'Detectie aanvraag
            liPos = 0

            stringStream = Nothing
            ' A file that cannot be opened returns NOTOK before anything is written to the
            ' control.
            Try
                stringStream = New System.IO.FileStream(Me.lsOpdrachtBestandNaam, IO.FileMode.Open)
                stringReader = New System.IO.StreamReader(stringStream, System.Text.Encoding.Default)
                ' Lines are split on CRLF only; a file with LF-only line ends yields one element,
                ' and every later position then comes from the padding below.
                regel = Split(stringReader.ReadToEnd, vbCrLf)
                stringReader.Close()
                stringStream.Close()
            Catch ex As Exception

                createFile = "NOTOK"
                Return createFile
            End Try
            If regel.Length = 0 Then
                createFile = "NOTOK"
                Return createFile
            End If
            ' Pads to 31 elements (indexes 0 to 30) so the fixed header positions up to 29 can be
            ' read; padded entries are Nothing, which VB string comparison treats as equal to an
            ' empty string.
            If regel.Length < 30 Then ReDim Preserve regel(30)
            liAantPagPonN = 0
            Try
                ' Index 29 holds the sample count; a blank or non-numeric value is caught and
                ' leaves 0, which prints the no-samples sentence instead of the sample table.
                liAantPagPonN = CInt(regel(29))
            Catch ex As Exception
            End Try
            ' Index 28 is the analysis name, shown in the header table and repeated in every
            ' sample row.
            lsPonN = regel(28)

            TXText_Formulier.ViewMode = 2

            TXText_Formulier.FontBold = True
            TXText_Formulier.FontSize = 13
            TXText_Formulier.SelText = "Labopdracht " & lsLaboratorium & " voor: " & lsProjnaam & vbCrLf
            TXText_Formulier.FontBold = False
            TXText_Formulier.FontSize = 10
            ' A start position past the end puts the caret at the end of the text, so the next
            ' SelText appends; the same pair of lines recurs before each append below.
            TXText_Formulier.SelStart = 999999999
            TXText_Formulier.SelLength = 0
            TXText_Formulier.SelText = vbCrLf

            ' Table 100 gets 12 rows, or 13 when index 18 (location) is filled; each label written
            ' below takes one row, and the optional location row uses the same test.
            If regel(18) <> "" Then
                TXText_Formulier.TableInsert(13, 2, -1, 100)
            Else
                TXText_Formulier.TableInsert(12, 2, -1, 100)
            End If
            'Eerste gedeelte aanmaken OpdrachtId - Actief gemeten - contactpersoon
            liPos = 1
            ' Each call fills one cell of table 100 at row liPos, column 1 for the label and
            ' column 2 for the value; all four border flags are False, so these cells get border
            ' width 0.
            EnterCellText(100, liPos, 1, "OpdrachtID", 16, 0, False, 10, lsFont,
             100, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, regel(0), 16, 0, False, 10, lsFont,
                300, TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Datum aanmaak opdracht", 16, 0, False, 10,
            lsFont, 0, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, lsDatumAanmaak, 16, 0, False, 10, lsFont,
                0, TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Projectcode", 16, 0, False, 10, lsFont, 0,
                TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, regel(1), 16, 0, False, 10, lsFont, 0,
                TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Adres", 16, 0, False, 10, lsFont, 0,
                TXText_Formulier, False, False, False, False)
            ' Indexes 2 and 3 are joined with a space into one address cell.
            EnterCellText(100, liPos, 2, regel(2) & " " & regel(3), 16, 0, False, 10,
                lsFont, 0, TXText_Formulier, False, False, False, False)
            If regel(18) <> "" Then
                liPos = liPos + 1
                EnterCellText(100, liPos, 1, "Locatie", 16, 0, False, 10, lsFont, 0,
                    TXText_Formulier, False, False, False, False)
                EnterCellText(100, liPos, 2, regel(18), 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)

            End If
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Spoed", 16, 0, False, 10, lsFont,
                    0, TXText_Formulier, False, False, False, False)
            ' Urgency accepts 1 or TRUE in any letter case; anything else, including a blank,
            ' prints Nee.
            If regel(19) = "1" OrElse regel(19).ToUpper = "TRUE" Then
                EnterCellText(100, liPos, 2, "Ja", 16, 0, False, 10,
                        lsFont, 0, TXText_Formulier, False, False, False, False)
            Else
                EnterCellText(100, liPos, 2, "Nee", 16, 0, False, 10,
                        lsFont, 0, TXText_Formulier, False, False, False, False)
            End If
            liPos = liPos + 1

            EnterCellText(100, liPos, 1, "Actief gemeten", 16, 0, False, 10,
            lsFont, 0, TXText_Formulier, False, False, False, False)
            ' Unlike the urgency flag, only the literal 1 counts as Ja here.
            If regel(4) = "1" Then
                EnterCellText(100, liPos, 2, "Ja", 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)
            Else
                EnterCellText(100, liPos, 2, "Nee", 16, 0, False, 10,
                        lsFont, 0, TXText_Formulier, False, False, False, False)
            End If

            ' Administrative contact from indexes 5 to 9: 5, 6 and 7 are joined with spaces on one
            ' line, and 8 and 9 each start a new line, with blanks skipped. For example values A,
            ' blank, B, C at 5 to 8 give A B on the first line and C on the next.
            lsHdrTekst = regel(5)
            If regel(6) <> "" Then lsHdrTekst = lsHdrTekst & " " & regel(6)
            If regel(7) <> "" Then lsHdrTekst = lsHdrTekst & " " & regel(7)
            If regel(8) <> "" Then lsHdrTekst = lsHdrTekst & vbCrLf & regel(8)
            If regel(9) <> "" Then lsHdrTekst = lsHdrTekst & vbCrLf & regel(9)

            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Administratief contactpersoon", 16, 0, False, 10,
            lsFont, 0, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, lsHdrTekst, 16, 0, False, 10, lsFont, 0,
                TXText_Formulier, False, False, False, False)

            ' The technical contact follows the same pattern on indexes 10 to 14.
            lsHdrTekst = regel(10)

            If regel(11) <> "" Then lsHdrTekst = lsHdrTekst & " " & regel(11)
            If regel(12) <> "" Then lsHdrTekst = lsHdrTekst & " " & regel(12)
            If regel(13) <> "" Then lsHdrTekst = lsHdrTekst & vbCrLf & regel(13)
            If regel(14) <> "" Then lsHdrTekst = lsHdrTekst & vbCrLf & regel(14)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Technisch contactpersoon", 16, 0, False, 10,
            lsFont, 0, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, lsHdrTekst, 16, 0, False, 10, lsFont, 0,
                TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Datum monstername", 16, 0, False, 10, lsFont, 0,
                 TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, regel(15), 16, 0, False, 10, lsFont, 0,
                TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Monsternemer", 16, 0, False, 10, lsFont, 0,
                 TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, regel(16), 16, 0, False, 10, lsFont, 0,
            TXText_Formulier, False, False, False, False)
            'Lees opmerkingen 
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Opmerkingen", 16, 0, False, 10,
             lsFont, 0, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, regel(17), 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Analyse:", 16, 0, False, 10,
            lsFont, 0, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, lsPonN, 16, 0, False, 10, lsFont, 0,
            TXText_Formulier, False, False, False, False)
            ' Column widths are applied after filling, to every row of the table: 3000 for labels
            ' and 7300 for values.
            lTotRows = TXText_Formulier.TableRows(100)
            For liPos = 1 To lTotRows
                TXText_Formulier.TableCellAttribute(100, liPos, 1, Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt, 3000)
                TXText_Formulier.TableCellAttribute(100, liPos, 2, Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt, 7300)
            Next

            TXText_Formulier.SelStart = 999999999
            TXText_Formulier.SelLength = 0
            TXText_Formulier.SelText = vbCrLf
            ' A count of 0 prints a sentence instead of table 200, so no empty table is inserted.
            If liAantPagPonN = 0 Then
                TXText_Formulier.SelStart = 999999999
                TXText_Formulier.SelLength = 0
                TXText_Formulier.SelText = "Er zijn geen monsters voor deze opdracht bekend"

                TXText_Formulier.FontBold = False
                TXText_Formulier.FontSize = 10
                TXText_Formulier.SelText = vbCrLf
            Else
                TXText_Formulier.FontBold = True
                TXText_Formulier.FontSize = 13
                TXText_Formulier.SelStart = 999999999
                TXText_Formulier.SelLength = 0
                TXText_Formulier.SelText = "Analysemonsters" & vbCrLf
                TXText_Formulier.FontBold = False
                TXText_Formulier.FontSize = 10
                TXText_Formulier.SelText = vbCrLf

                'maak table In het algemeen object de tabel met de normale velden aan
                TXText_Formulier.TableInsert(liAantPagPonN + 1, 4, -1, 200)
                ' Table 200 was inserted with one header row plus one row per sample and four
                ' columns; the header cells are bold with top and bottom borders.
                liPos = 1
                EnterCellText(200, liPos, 1, "Monster", 16, 0, True, 10, lsFont,
                            100, TXText_Formulier, True, False, False, True)
                EnterCellText(200, liPos, 2, "Locatie", 16, 0, True, 10, lsFont,
                            300, TXText_Formulier, True, False, False, True)
                ' For the two named methods, compared case-insensitively, the third column holds
                ' the sampled volume; for any other analysis it holds the application.
                If lsPonN.ToLower = "ISO14966Lucht".ToLower Or lsPonN.ToLower = "ISO14966KeramischCristobaliet".ToLower Then
                    EnterCellText(200, liPos, 3, "Bemonsterd volume", 16, 0, True, 10, lsFont,
                                300, TXText_Formulier, True, False, False, True)
                Else
                    EnterCellText(200, liPos, 3, "Toepassing", 16, 0, True, 10, lsFont,
                                300, TXText_Formulier, True, False, False, True)
                End If
                EnterCellText(200, liPos, 4, "Analyse", 16, 0, True, 10, lsFont,
                            300, TXText_Formulier, True, False, False, True)
                ' Sample blocks start at index 30 and take 10 lines each: block i has the location
                ' at 30 + (i-1)*10, the sample code one after it and the third-column value two
                ' after it. For i = 2 that is location 40, code 41 and value 42; the other lines
                ' of a block are not read here.
                liRegelNr = 30
                For i = 1 To liAantPagPonN
                    ' Grows the array so the last block's indexes exist even when the file is
                    ' short; the padding is Nothing and prints as empty cells.
                    If regel.Length < 30 + liAantPagPonN * 10 Then ReDim Preserve regel(30 + liAantPagPonN * 10)
                    lbGereed = False
                    ' Only the last data row passes True for the bottom border, which closes the
                    ' table with a line; the other data rows have every border flag False.
                    If i = liAantPagPonN Then lbGereed = True
                    liPos = liPos + 1
                    ' Column 1 takes the sample code at offset 1 and column 2 the location at
                    ' offset 0, so the two are swapped relative to their file order.
                    EnterCellText(200, liPos, 1, regel(liRegelNr + 1), 16, 0, False, 10, lsFont, 100,
                         TXText_Formulier, False, False, False, lbGereed)

                    EnterCellText(200, liPos, 2, regel(liRegelNr), 16, 0, False, 10, lsFont,
                                300, TXText_Formulier, False, False, False, lbGereed)
                    ' Moves from the location index to the third-column index of the same block.
                    liRegelNr = liRegelNr + 2
                    If lsPonN.ToLower = "ISO14966Lucht".ToLower Or lsPonN.ToLower = "ISO14966KeramischCristobaliet".ToLower Then
                        ' Volumes are printed with an ml suffix.
                        EnterCellText(200, liPos, 3, regel(liRegelNr) & " ml", 16, 0, False, 10, lsFont, 300,
                            TXText_Formulier, False, False, False, lbGereed)
                    Else
                        EnterCellText(200, liPos, 3, regel(liRegelNr), 16, 0, False, 10, lsFont, 300,
                                    TXText_Formulier, False, False, False, lbGereed)
                    End If
                    EnterCellText(200, liPos, 4, lsPonN, 16, 0, False, 10, lsFont, 300,
                               TXText_Formulier, False, False, False, lbGereed)
                    ' Jumps to the start of the next block rather than continuing from liRegelNr,
                    ' so the offset inside a block does not carry into the next one.
                    liRegelNr = 30 + i * 10
                Next
                ' Four column widths, 2600, 2600, 3300 and 2600, are applied to every row,
                ' including the header.
                lTotRows = TXText_Formulier.TableRows(200)
                For liPos = 1 To lTotRows
                    TXText_Formulier.TableCellAttribute(200, liPos, 1, Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt, 2600)
                    TXText_Formulier.TableCellAttribute(200, liPos, 2, Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt, 2600)
                    TXText_Formulier.TableCellAttribute(200, liPos, 3, Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt, 3300)
                    TXText_Formulier.TableCellAttribute(200, liPos, 4, Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt, 2600)
                Next
                TXText_Formulier.SelStart = 999999999
                TXText_Formulier.SelLength = 0
            End If
        Else
            'Monsterscan
            ReDim regel(0)
            ' XML layout: the file is first read whole as text, and a read failure returns NOTOK
            ' before the schema is touched.
            stringStream = Nothing
            Try
                stringStream = New System.IO.FileStream(Me.lsOpdrachtBestandNaam, IO.FileMode.Open)
                stringReader = New System.IO.StreamReader(stringStream, System.Text.Encoding.Default)
                regel = Split(stringReader.ReadToEnd, vbCrLf)
                stringReader.Close()
                stringStream.Close()
            Catch ex As Exception

                createFile = "NOTOK"
                Return createFile
            End Try
            If regel.Length = 0 Then
                createFile = "NOTOK"
                Return createFile
            End If
            lsPonN = ""
            ' Without a schema path this layout stops here with NOTOK.
            If lsXSDOpdrachtbestandToUse = "" Then
                createFile = "NOTOK"
                Return createFile
            End If

            Try

                ' Opens the order file again, this time for XML parsing, and opens the schema
                ' read-only; if either open fails, the order stream is closed before returning.
                stringStream = New System.IO.FileStream(Me.lsOpdrachtBestandNaam, IO.FileMode.Open)
                lSTXTreader =
                        New System.IO.FileStream(lsXSDOpdrachtbestandToUse, IO.FileMode.Open, IO.FileAccess.Read)
            Catch ex As Exception

                If stringStream IsNot Nothing Then stringStream.Close()
                createFile = "NOTOK"
                Return createFile

            End Try
            '-------------------------------------

            lDS = New System.Data.DataSet
            ' The DataSet's locale, set to the current culture, governs its string comparisons.
            lDS.Locale = CurrentCulture

            '--- Vul het schema ( de structuur) met de XML data
            Try

                ' The schema is read before the data, so ReadXml fills the tables the schema
                ' defines instead of inferring them.
                lXSDDr = New XmlTextReader(lSTXTreader)
                lDS.ReadXmlSchema(lXSDDr)

            Catch ex As Exception

                ' On a schema error the order stream is closed here, while the Finally closes the
                ' schema reader and stream on both paths.
                stringStream.Close()
                createFile = "NOTOK"
                Return createFile
            Finally

                lXSDDr.Close()
                lSTXTreader.Close()

            End Try

            ' BeginLoadData suspends constraints and index maintenance during the load.
            ' EndLoadData below turns them back on and can throw on a violation; that error is
            ' swallowed per table, so one table cannot stop the others.
            For Each tbl In lDS.Tables
                tbl.BeginLoadData()
            Next

            lXMLDr = New XmlTextReader(stringStream)
            ' With no resolver, external references in the XML, such as a DTD, are not fetched.
            lXMLDr.XmlResolver = Nothing
            '-- Vul DataSet met data

            Try

                ' A parse error returns NOTOK; the Finally closes the reader and the stream either
                ' way.
                lDS.ReadXml(lXMLDr)
            Catch ex As Exception

                createFile = "NOTOK"
                Return createFile
            Finally
                lXMLDr.Close()
                stringStream.Close()

            End Try

            For Each tbl In lDS.Tables
                Try
                    tbl.EndLoadData()

                Catch ex As Exception

                End Try

            Next

            IsNotBlancopage = 0

            ' lsStaal holds package codes and lsScripts their descriptions at the same index,
            ' starting at 1; index 0 stays unused, and liAantREgels 0 means there is nothing to
            ' look up.
            liAantREgels = 0
            ReDim lsStaal(liAantREgels)
            ReDim lsScripts(liAantREgels)

            ' The offer file is optional: unless both it and its schema exist, package codes print
            ' as they are. Because this uses And, both File.Exists calls always run.
            If System.IO.File.Exists(Me.lsAanbodbestandXSD) And System.IO.File.Exists(DirConfigCentraal & Me.lsAanbodbestand) Then
                Dim lbOK As Boolean = True
                Try

                    ' Both files are opened read-only; a failure clears lbOK, which skips the
                    ' lookup while the order still prints.
                    stringStream = New System.IO.FileStream(DirConfigCentraal & Me.lsAanbodbestand, IO.FileMode.Open, IO.FileAccess.Read)
                    lSTXTreader = New System.IO.FileStream(lsAanbodbestandXSD, IO.FileMode.Open, IO.FileAccess.Read)
                Catch ex As Exception
                    If stringStream IsNot Nothing Then stringStream.Close()
                    lbOK = False
                End Try
                If lbOK Then
                    lDS_AanbodPakket = New System.Data.DataSet
                    lDS_AanbodPakket.Locale = CurrentCulture

                    '--- Vul het schema ( de structuur) met de XML data
                    Try
                        lXSDDr = New XmlTextReader(lSTXTreader)
                        ' A schema error closes the offer stream and clears lbOK; the Finally
                        ' closes the schema reader and stream on both paths.
                        lDS_AanbodPakket.ReadXmlSchema(lXSDDr)

                    Catch ex As Exception
                        stringStream.Close()
                        lbOK = False
                    Finally
                        lXSDDr.Close()
                        lSTXTreader.Close()
                    End Try

                    If lbOK Then
                        For Each tbl In lDS_AanbodPakket.Tables
                            tbl.BeginLoadData()
                        Next

                        lXMLDr = New XmlTextReader(stringStream)
                        ' As with the order file, external references in the offer XML are not
                        ' fetched.
                        lXMLDr.XmlResolver = Nothing
                        '-- Vul DataSet met data
                        Try
                            lDS_AanbodPakket.ReadXml(lXMLDr)

                        Catch ex As Exception

                            lbOK = True
                        Finally
                            lXMLDr.Close()
                            stringStream.Close()
                        End Try


                        ' Close the table after the operation.

                        If lbOK Then
                            For Each tbl In lDS_AanbodPakket.Tables
                                Try
                                    tbl.EndLoadData()
                                Catch ex As Exception

                                End Try
                            Next

                            ' Offer rows with an empty AnalysePakketCode are skipped, so the
                            ' arrays hold only usable codes. For three rows where the second has
                            ' no code, liAantREgels ends at 2.
                            dt_Aanbodpakket = lDS_AanbodPakket.Tables("AnalysePakket")
                            If dt_Aanbodpakket.Rows.Count > 0 Then
                                lTotRows = dt_Aanbodpakket.Rows.Count
                                For i = 1 To lTotRows
                                    ' Rows are indexed from 0 while the counter runs from 1, hence
                                    ' i - 1.
                                    dr_packages = dt_Aanbodpakket.Rows(i - 1)
                                    If GetDataField("AnalysePakketCode", dr_packages) <> "" Then
                                        liAantREgels = liAantREgels + 1
                                        ReDim Preserve lsScripts(liAantREgels)
                                        ReDim Preserve lsStaal(liAantREgels)
                                        lsStaal(liAantREgels) = GetDataField("AnalysePakketCode", dr_packages)
                                        lsScripts(liAantREgels) = GetDataField("AnalysePakketOmschrijving", dr_packages)

                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If

            '-------------------------------------
            TXText_Formulier.ViewMode = 2

            ' Same bold title line as the _DETECT.XML layout, followed by an empty line.
            TXText_Formulier.FontBold = True
            TXText_Formulier.FontSize = 13
            TXText_Formulier.SelText = "Labopdracht " & lsLaboratorium & " voor: " & lsProjnaam & vbCrLf
            TXText_Formulier.FontBold = False
            TXText_Formulier.FontSize = 10
            TXText_Formulier.SelStart = 999999999
            TXText_Formulier.SelLength = 0
            TXText_Formulier.SelText = vbCrLf

            'Procesleiding gegevens
            dt = lDS.Tables("ProjectGegevens")

            ' The ProjectGegevens table must exist and have at least one row; only its first row
            ' is used.
            If IsNothing(dt) OrElse dt.Rows.Count = 0 Then
                createFile = "NOTOK"
                Return createFile
            Else
                dr = dt.Rows(0)
            End If

            ' Header table size: 9 fixed rows (8 here plus the 1 added in the insert call) plus
            ' one each for an order number and a reservation number when filled. With both filled
            ' the table has 11 rows.
            IsNotBlancopage = 8
            If GetDataField("OrderNummer", dr) <> "" Then IsNotBlancopage = IsNotBlancopage + 1
            If GetDataField("ReserveringsNummer", dr) <> "" Then IsNotBlancopage = IsNotBlancopage + 1

            TXText_Formulier.TableInsert(IsNotBlancopage + 1, 2, -1, 100)

            liPos = 1
            EnterCellText(100, liPos, 1, "OpdrachtID", 16, 0, False, 10, lsFont,
             100, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, GetDataField("IdOpdracht", dr), 16, 0, False, 10, lsFont,
                300, TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Klantcode", 16, 0, False, 10,
             lsFont, 0, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, GetDataField("KlantCode", dr), 16, 0, False, 10,
            lsFont, 0, TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Datum aanmaak opdracht", 16, 0, False, 10,
            lsFont, 0, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, GetDataField("DatumLabOpdracht", dr), 16, 0, False, 10,
            lsFont, 0, TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Datum verzending", 16, 0, False, 10,
            lsFont, 0, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, GetDataField("DatumVerzending", dr), 16, 0, False, 10,
            lsFont, 0, TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Projectcode", 16, 0, False, 10, lsFont, 0,
    TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, GetDataField("ProjectCode", dr), 16, 0, False, 10, lsFont, 0,
                TXText_Formulier, False, False, False, False)
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Projectnaam", 16, 0, False, 10, lsFont, 0,
    TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, GetDataField("ProjectNaam", dr), 16, 0, False, 10, lsFont, 0,
                TXText_Formulier, False, False, False, False)
            ' The optional rows use the same tests as the count above, so the rows written match
            ' the rows inserted.
            If GetDataField("OrderNummer", dr) <> "" Then
                liPos = liPos + 1
                EnterCellText(100, liPos, 1, "Ordernummer", 16, 0, False, 10, lsFont, 0,
                        TXText_Formulier, False, False, False, False)
                EnterCellText(100, liPos, 2, GetDataField("Ordernummer", dr), 16, 0, False, 10, lsFont, 0,
                         TXText_Formulier, False, False, False, False)

            End If
            If GetDataField("ReserveringsNummer", dr) <> "" Then
                liPos = liPos + 1
                EnterCellText(100, liPos, 1, "Reserveringsnummer", 16, 0, False, 10, lsFont, 0,
                        TXText_Formulier, False, False, False, False)
                EnterCellText(100, liPos, 2, GetDataField("ReserveringsNummer", dr), 16, 0, False, 10, lsFont, 0,
                         TXText_Formulier, False, False, False, False)
            End If
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Urgentie", 16, 0, False, 10, lsFont, 0,
             TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, GetDataField("Urgentie", dr), 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)

            'Contactpersonen
            lsHdrTekst = GetDataField("ContactPersoonNaam", dr)
            ' Contact cell: the name, then function, e-mail and phone, each on its own line and
            ' only when filled.
            If GetDataField("ContactPersoonFunctie", dr) <> "" Then lsHdrTekst = lsHdrTekst & vbCrLf & "Functie: " & GetDataField("ContactPersoonFunctie", dr)
            If GetDataField("ContactPersoonEmail", dr) <> "" Then lsHdrTekst = lsHdrTekst & vbCrLf & GetDataField("ContactPersoonEmail", dr)
            If GetDataField("ContactPersoonTelefoon", dr) <> "" Then lsHdrTekst = lsHdrTekst & vbCrLf & GetDataField("ContactPersoonTelefoon", dr)

            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Contactperoon", 16, 0, False, 10,
                   lsFont, 0, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, lsHdrTekst, 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)
            'Lees opmerkingen in
            liPos = liPos + 1
            EnterCellText(100, liPos, 1, "Opmerkingen", 16, 0, False, 10,
             lsFont, 0, TXText_Formulier, False, False, False, False)
            EnterCellText(100, liPos, 2, GetDataField("Opmerking", dr), 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)

            ' Same label and value widths as the header table of the _DETECT.XML layout.
            lTotRows = TXText_Formulier.TableRows(100)
            For liPos = 1 To lTotRows
                TXText_Formulier.TableCellAttribute(100, liPos, 1, Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt, 3000)
                TXText_Formulier.TableCellAttribute(100, liPos, 2, Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt, 7300)
            Next

            TXText_Formulier.SelStart = 999999999
            TXText_Formulier.SelLength = 0
            TXText_Formulier.SelText = vbCrLf
            'Analyse info
            lTBMonsters = lDS.Tables("AnalyseMonster")
            lTBMonsterPakketten = lDS.Tables("AnalysePakketten")
            lTBPakketten = lDS.Tables("AnalysePakket")

            ' Samples are the rows of AnalyseMonster. Each sample links to AnalysePakketten rows
            ' by AnalyseMonster_Id, and those link to AnalysePakket rows by AnalysePakketten_Id.
            liAantPrint = lTBMonsters.Rows.Count
            If liAantPrint = 0 Then
                TXText_Formulier.SelStart = 999999999
                TXText_Formulier.SelLength = 0
                TXText_Formulier.SelText = "Er zijn geen monsters voor deze opdracht bekend"

                TXText_Formulier.FontBold = False
                TXText_Formulier.FontSize = 10
                TXText_Formulier.SelText = vbCrLf
            Else
                TXText_Formulier.FontBold = True
                TXText_Formulier.FontSize = 13
                TXText_Formulier.SelStart = 999999999
                TXText_Formulier.SelLength = 0
                TXText_Formulier.SelText = "Analysemonsters" & vbCrLf
                TXText_Formulier.FontBold = False
                TXText_Formulier.FontSize = 10
                ' Sample tables get IDs 200, 201 and so on, because li_Table is incremented before
                ' each insert.
                Dim li_Table As Integer = 199
                Dim li_laatsteTable As Integer = -1
                'Maak monstertabel aan
                'Loop door de monsters heen
                For liStaal = 1 To liAantPrint
                    dr = lTBMonsters.Rows(liStaal - 1)
                    ' Rows for this sample's table: 6 fixed rows (4 here plus the two single
                    ' increments below, for remarks and analyses) plus one for each filled
                    ' optional field. A sample with only Barcode and BemonsterdVolume filled gets
                    ' 8 rows.
                    IsNotBlancopage = 4
                    If GetDataField("MonsterNemerCertificaat", dr) <> "" Then IsNotBlancopage = IsNotBlancopage + 1
                    If GetDataField("MonsterSoort", dr) <> "" Then IsNotBlancopage = IsNotBlancopage + 1
                    If GetDataField("Barcode", dr) <> "" Then IsNotBlancopage = IsNotBlancopage + 1
                    If GetDataField("DatumMonstername", dr) <> "" Or GetDataField("TijdMonstername", dr) <> "" Then IsNotBlancopage = IsNotBlancopage + 1
                    If GetDataField("Verpakking", dr) <> "" Then IsNotBlancopage = IsNotBlancopage + 1
                    If GetDataField("BemonsterdVolume", dr) <> "" Then IsNotBlancopage = IsNotBlancopage + 1
                    If GetDataField("Materiaal", dr) <> "" Then IsNotBlancopage = IsNotBlancopage + 1
                    IsNotBlancopage = IsNotBlancopage + 1
                    'Opmerking of geen
                    IsNotBlancopage = IsNotBlancopage + 1
                    'Uit te voeren analyses
                    '
                    '
                    'Loop door de analyse van het monster
                    Dim lsAnalysepakketten As String = ""
                    ' Builds the sample's package list, one per line, by scanning every link row
                    ' and every package row; each match is added, so a package linked twice
                    ' appears twice.
                    If Not IsNothing(lTBMonsterPakketten) AndAlso lTBMonsterPakketten.Rows.Count > 0 Then
                        Dim li_TotalC As Integer = lTBMonsterPakketten.Rows.Count

                        For liTellerC = 1 To li_TotalC
                            lRow = lTBMonsterPakketten.Rows(liTellerC - 1)
                            If GetDataField("AnalyseMonster_Id", lRow) = GetDataField("AnalyseMonster_Id", dr) Then
                                If Not IsNothing(lTBPakketten) AndAlso lTBPakketten.Rows.Count > 0 Then
                                    Dim li_TotalP As Integer = lTBPakketten.Rows.Count

                                    For liTellerP = 1 To li_TotalP
                                        lRowP = lTBPakketten.Rows(liTellerP - 1)
                                        If GetDataField("AnalysePakketten_Id", lRowP) = GetDataField("AnalysePakketten_Id", lRow) Then
                                            ' The code is replaced by its offer-file description
                                            ' at the first case-insensitive match; a code with no
                                            ' match stays as it is.
                                            lsAnalyse = GetDataField("AnalysePakketCode", lRowP)
                                            'Analyse omschrijving ophalen

                                            If liAantREgels > 0 Then

                                                For liTellerS = 1 To liAantREgels
                                                    If lsStaal(liTellerS).ToLower = lsAnalyse.ToLower Then
                                                        lsAnalyse = lsScripts(liTellerS)
                                                        Exit For
                                                    End If
                                                Next
                                            End If


                                            ' A CRLF is added only between entries, so the list
                                            ' has no leading or trailing line break.
                                            If lsAnalysepakketten <> "" Then lsAnalysepakketten = lsAnalysepakketten & vbCrLf
                                            lsAnalysepakketten = lsAnalysepakketten & lsAnalyse
                                        End If
                                    Next
                                End If
                            End If

                        Next
                    End If


                    ' Inserts a space and selects it so FieldInsert turns that character into a
                    ' text field; the field marks where this sample's block starts.
                    TXText_Formulier.SelText = " "
                    TXText_Formulier.SelStart = TXText_Formulier.SelStart - 1
                    TXText_Formulier.SelLength = 1

                    TXText_Formulier.FieldInsert("")
                    li_laatsteTable = TXText_Formulier.FieldCurrent
                    ' The field is tagged BM# plus the sample code so the page-break search below
                    ' can find it; if tagging fails the error is ignored and no field matches that
                    ' tag.
                    Try
                        TXText_Formulier.FieldData(TXText_Formulier.FieldCurrent) = "BM#" & GetDataField("AnlMons", dr)
                    Catch ex As Exception
                    End Try
                    ' Cleared before the block is written, so the Change handler only sets it when
                    ' this block changes the page count.
                    lbPageScheiding = False
                    TXText_Formulier.SelStart = 999999999
                    TXText_Formulier.SelLength = 0
                    TXText_Formulier.FontBold = True

                    ' Bold heading with the sample code on its own line, followed by the sample's
                    ' table.
                    TXText_Formulier.SelText = vbCrLf & "Monster " & GetDataField("AnlMons", dr) & vbCrLf

                    'Frisse regel
                    TXText_Formulier.FontBold = False
                    'Tabel aanmaken
                    li_Table = li_Table + 1
                    ' Rows are numbered from 1, and each optional row below uses the same
                    ' condition as the count above.
                    TXText_Formulier.TableInsert(IsNotBlancopage, 2, -1, li_Table)
                    liPos = 0

                    liPos = liPos + 1
                    EnterCellText(li_Table, liPos, 1, "Monstercode", 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)
                    EnterCellText(li_Table, liPos, 2, GetDataField("AnlMons", dr), 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)
                    'next regel nummer
                    liPos = liPos + 1
                    EnterCellText(li_Table, liPos, 1, "MonsterID", 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)
                    EnterCellText(li_Table, liPos, 2, GetDataField("IdAnlMons", dr), 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)
                    'next regel nummer
                    'Bemonsteringstechniek
                    liPos = liPos + 1
                    EnterCellText(li_Table, liPos, 1, "Toepassingnaam", 16, 0, False, 10, lsFont, 0,
                        TXText_Formulier, False, False, False, False)
                    EnterCellText(li_Table, liPos, 2, GetDataField("ToepassingNaam", dr), 16, 0, False, 10,
                    lsFont, 0, TXText_Formulier, False, False, False, False)

                    If GetDataField("MonsterSoort", dr) <> "" Then
                        'next regel nummer
                        liPos = liPos + 1
                        EnterCellText(li_Table, liPos, 1, "Soort monster", 16, 0, False, 10,
                        lsFont, 0, TXText_Formulier, False, False, False, False)
                        EnterCellText(li_Table, liPos, 2, GetDataField("MonsterSoort", dr), 16, 0, False, 10,
                        lsFont, 0, TXText_Formulier, False, False, False, False)
                    End If
                    If GetDataField("Materiaal", dr) <> "" Then
                        'next regel nummer
                        liPos = liPos + 1
                        EnterCellText(li_Table, liPos, 1, "Materiaal", 16, 0, False, 10,
                        lsFont, 0, TXText_Formulier, False, False, False, False)
                        EnterCellText(li_Table, liPos, 2, GetDataField("Materiaal", dr), 16, 0, False, 10,
                        lsFont, 0, TXText_Formulier, False, False, False, False)
                    End If

                    If GetDataField("Barcode", dr) <> "" Then
                        'next regel nummer
                        liPos = liPos + 1
                        EnterCellText(li_Table, liPos, 1, "Barcode", 16, 0, False, 10,
                        lsFont, 0, TXText_Formulier, False, False, False, False)
                        EnterCellText(li_Table, liPos, 2, GetDataField("Barcode", dr), 16, 0, False, 10,
                        lsFont, 0, TXText_Formulier, False, False, False, False)
                    End If
                    'next regel nummer
                    liPos = liPos + 1
                    EnterCellText(li_Table, liPos, 1, "Monsternemer", 16, 0, False, 10, lsFont, 0,
                         TXText_Formulier, False, False, False, False)
                    EnterCellText(li_Table, liPos, 2, GetDataField("MonsterNemer", dr), 16, 0, False, 10, lsFont, 0,
                        TXText_Formulier, False, False, False, False)

                    If GetDataField("MonsternemerCertificaat", dr) <> "" Then
                        liPos = liPos + 1
                        EnterCellText(li_Table, liPos, 1, "Monsternemercertificaat", 16, 0, False, 10, lsFont, 0,
                        TXText_Formulier, False, False, False, False)
                        EnterCellText(li_Table, liPos, 2, GetDataField("MonsternemerCertificaat", dr), 16, 0, False, 10, lsFont, 0,
                                    TXText_Formulier, False, False, False, False)
                    End If

                    ' Date and time share one row; Trim removes the joining space when one of the
                    ' two is blank.
                    If GetDataField("DatumMonstername", dr) <> "" Or GetDataField("TijdMonstername", dr) <> "" Then
                        liPos = liPos + 1
                        EnterCellText(li_Table, liPos, 1, "Datum monstername", 16, 0, False, 10, lsFont, 0,
                             TXText_Formulier, False, False, False, False)
                        EnterCellText(li_Table, liPos, 2, Trim(GetDataField("DatumMonstername", dr) & " " & GetDataField("TijdMonstername", dr)), 16, 0, False, 10, lsFont, 0,
                        TXText_Formulier, False, False, False, False)
                    End If

                    If GetDataField("Verpakking", dr) <> "" Then
                        liPos = liPos + 1
                        EnterCellText(li_Table, liPos, 1, "Verpakkingsmateriaal", 16, 0, False, 10, lsFont, 0,
                            TXText_Formulier, False, False, False, False)
                        EnterCellText(li_Table, liPos, 2, GetDataField("Verpakking", dr), 16, 0, False, 10, lsFont, 0,
                                TXText_Formulier, False, False, False, False)
                    End If

                    If GetDataField("BemonsterdVolume", dr) <> "" Then
                        liPos = liPos + 1
                        EnterCellText(li_Table, liPos, 1, "Bemonsterd volume", 16, 0, False, 10, lsFont, 0,
                            TXText_Formulier, False, False, False, False)
                        EnterCellText(li_Table, liPos, 2, GetDataField("BemonsterdVolume", dr), 16, 0, False, 10, lsFont, 0,
                                TXText_Formulier, False, False, False, False)
                    End If

                    liPos = liPos + 1
                    EnterCellText(li_Table, liPos, 1, "Opmerkingen", 16, 0, False, 10, lsFont, 0,
                            TXText_Formulier, False, False, False, False)
                    EnterCellText(li_Table, liPos, 2, GetDataField("Opmerking", dr), 16, 0, False, 10, lsFont, 0,
                                TXText_Formulier, False, False, False, False)
                    liPos = liPos + 1
                    EnterCellText(li_Table, liPos, 1, "Uit te voeren analyses", 16, 0, False, 10, lsFont, 0,
                           TXText_Formulier, False, False, False, False)
                    EnterCellText(li_Table, liPos, 2, lsAnalysepakketten, 16, 0, False, 10, lsFont, 0,
                                TXText_Formulier, False, False, False, False)

                    ' Same label and value widths as the header table.
                    lTotRows = TXText_Formulier.TableRows(li_Table)
                    For liPos = 1 To lTotRows
                        TXText_Formulier.TableCellAttribute(li_Table, liPos, 1, Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt, 3000)
                        TXText_Formulier.TableCellAttribute(li_Table, liPos, 2, Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt, 7300)
                    Next

                    TXText_Formulier.SelStart = 999999999
                    TXText_Formulier.SelLength = 0
                    '  Voeg op deze plaats de paginaovergang toe
                    If lbPageScheiding Then
                        Dim liLastFDIndex As Integer = 0
                        Try
                            Do
                                liLastFDIndex = TXText_Formulier.FieldNext(liLastFDIndex, 0)
                                If liLastFDIndex > 0 Then
                                    If TXText_Formulier.FieldData(liLastFDIndex) = "BM#" & GetDataField("AnlMons", dr) Then Exit Do
                                End If
                            Loop
                            If liLastFDIndex > 0 Then
                                TXText_Formulier.FieldCurrent = liLastFDIndex
                                ' The - 1 puts the caret right before the field, as EnterCellText
                                ' does with cell starts.
                                TXText_Formulier.SelStart = TXText_Formulier.FieldStart - 1
                                TXText_Formulier.SelText = vbCrLf
                                TXText_Formulier.SelText = vbFormFeed
                                ' Moves the caret back to the end so the next sample appends after
                                ' this one.
                                TXText_Formulier.SelStart = 999999999
                                TXText_Formulier.SelLength = 0
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                Next
            End If

        End If
        'Bepaal locatie van verslag
        Dim lsOutputFilename As String
        Dim dir As String
        ''maak outputfile aan
        lsPDFOutputFilenaam = lsOpdrachtBestandNaam.Substring(lsOpdrachtBestandNaam.LastIndexOf("\") + 1)
        ' The output name is the input file name after the last backslash, with its last four
        ' characters removed; the folder is an Analyseopdrachten subfolder beside the input. For
        ' D:\orders\A12.XML this gives D:\orders\Analyseopdrachten\A12.pdf.
        lsPDFOutputFilenaam = lsPDFOutputFilenaam.Substring(0, lsPDFOutputFilenaam.Length - 4)
        lsPDFDir = lsOpdrachtBestandNaam.Substring(0, lsOpdrachtBestandNaam.LastIndexOf("\")) & "\Analyseopdrachten\"

        ' A failed create is ignored; the second Exists check then falls back to the input file's
        ' own folder.
        If Not System.IO.Directory.Exists(lsPDFDir) Then
            Try
                System.IO.Directory.CreateDirectory(lsPDFDir)
            Catch ex As Exception
            End Try
        End If
        If Not System.IO.Directory.Exists(lsPDFDir) Then
            lsPDFDir = lsOpdrachtBestandNaam.Substring(0, lsOpdrachtBestandNaam.LastIndexOf("\")) & "\"
        End If
        ' A failed save returns "NOTOK", as the input checks above do.
        Try
            TXText_Formulier.Save(lsPDFDir & lsPDFOutputFilenaam & ".pdf", 0, 12, False)
        Catch ex As Exception
            createFile = "NOTOK"
            Return createFile
        End Try
        ' Reached only after a successful save.
        createFile = "OK"

        Return createFile

    End Function

    ''' <summary>
    ''' Sizes the form to 80% of the width and 90% of the height of the smallest screen reported by
    ''' the general-functions object and centres it there. For a 1920 by 1080 screen that is 1536 by
    ''' 972 at (192, 54). The text control is then inset 50 on each side and placed 75 from the top.
    ''' </summary>
    Private Sub InzienLabOpdracht_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim lFuncties As RALVORIA.General.RALVORIA_General_Functions = Nothing
        Dim lbGeldigeLic As Boolean
        Try
            lFuncties = New RALVORIA.General.RALVORIA_General_Functions("LICENSE-KEY-PLACEHOLDER", lbGeldigeLic)
        Catch ex As Exception

        End Try

        Dim lScreenSize As Size = lFuncties.StartUpPositionFormGetSmallestScreen()
        Me.Width = CInt(lScreenSize.Width * 0.8)

        Me.Height = CInt(lScreenSize.Height * 0.9)
        ' The centring uses the screen size minus the form size, halved; CInt rounds any half.
        Me.Location = New Drawing.Point(CInt((lScreenSize.Width - Me.Width) / 2), CInt((lScreenSize.Height - Me.Height) / 2))


        TXText_Formulier.Width = Me.Width - 100
        TXText_Formulier.Left = CInt((Me.Width - TXText_Formulier.Width) / 2)

        TXText_Formulier.Height = Me.Height - 140
        TXText_Formulier.Top = 75


        ' Links the button bar, both rulers and the status bar to the text control through their
        ' window handles.
        TXText_Formulier.ButtonBarHandle = BTNBAR_Form1.hWnd
        TXText_Formulier.RulerHandle = RULER_Top.hWnd
        TXText_Formulier.VerticalRulerHandle = RULER_Side.hWnd
        TXText_Formulier.StatusBarHandle = STSBAR_Form1.hWnd
    End Sub
    ''' <summary>
    ''' Writes lsTekst into one cell of table liTable, with 1-based row and column, and formats it.
    ''' The formatting covers the SelectText characters from the cell start: alignment, bold, size
    ''' and font. Each border gets width 10 when its flag is True and 0 otherwise, and all four
    ''' sides get a text gap of 50.
    ''' </summary>
    Public Sub EnterCellText(ByVal liTable As Short, ByVal liRow As Short, ByVal liCol As Short,
                             ByVal lsTekst As String, ByVal SelectText As Integer,
                             ByVal liAlignment As Integer, ByVal lbBold As Boolean,
                             ByVal liFontsize As Integer, ByVal lsFont As String,
                             ByVal liCellWidth As Integer,
                             ByVal lvTXObj As AxTx4oleLib.AxTXTextControl,
                             Optional ByVal lbLineTop As Boolean = True,
                             Optional ByVal lbLineLeft As Boolean = True,
                             Optional ByVal lbLineRight As Boolean = True,
                             Optional ByVal lbLineBottom As Boolean = True)
        ' Collapses the selection before the cell text is set, so no range selected by an earlier
        ' call remains.
        lvTXObj.SelStart = 0
        lvTXObj.SelLength = 0
        lvTXObj.TableCellText(liTable, liRow, liCol) = lsTekst
        ' The - 1 sets the selection start right at the beginning of the cell text.
        lvTXObj.SelStart = lvTXObj.TableCellStart(liTable, liRow, liCol) - 1

        ' The alignment and font settings below apply to this selected range.
        lvTXObj.SelLength = SelectText
        lvTXObj.Alignment = liAlignment
        ' -1 and 0 are the control's true and false values for FontBold.
        If lbBold = True Then
            lvTXObj.FontBold = -1
        Else
            lvTXObj.FontBold = 0
        End If
        lvTXObj.FontSize = liFontsize
        lvTXObj.FontName = lsFont

        If lbLineTop Then
            lvTXObj.TableCellAttribute(liTable, liRow, liCol,
              Tx4oleLib.TableCellAttributeConstants.txTableCellTopBorderWidth, 10)
        Else
            lvTXObj.TableCellAttribute(liTable, liRow, liCol,
              Tx4oleLib.TableCellAttributeConstants.txTableCellTopBorderWidth, 0)
        End If
        If lbLineLeft Then
            lvTXObj.TableCellAttribute(liTable, liRow, liCol,
              Tx4oleLib.TableCellAttributeConstants.txTableCellLeftBorderWidth, 10)

        Else
            lvTXObj.TableCellAttribute(liTable, liRow, liCol,
              Tx4oleLib.TableCellAttributeConstants.txTableCellLeftBorderWidth, 0)
        End If
        If lbLineRight Then
            lvTXObj.TableCellAttribute(liTable, liRow, liCol,
              Tx4oleLib.TableCellAttributeConstants.txTableCellRightBorderWidth, 10)
        Else
            lvTXObj.TableCellAttribute(liTable, liRow, liCol,
              Tx4oleLib.TableCellAttributeConstants.txTableCellRightBorderWidth, 0)
        End If
        If lbLineBottom Then
            lvTXObj.TableCellAttribute(liTable, liRow, liCol,
             Tx4oleLib.TableCellAttributeConstants.txTableCellBottomBorderWidth, 10)
        Else
            lvTXObj.TableCellAttribute(liTable, liRow, liCol,
             Tx4oleLib.TableCellAttributeConstants.txTableCellBottomBorderWidth, 0)
        End If

        lvTXObj.TableCellAttribute(liTable, liRow, liCol,
             Tx4oleLib.TableCellAttributeConstants.txTableCellTopTextGap, 50)
        lvTXObj.TableCellAttribute(liTable, liRow, liCol,
             Tx4oleLib.TableCellAttributeConstants.txTableCellBottomTextGap, 50)
        lvTXObj.TableCellAttribute(liTable, liRow, liCol,
              Tx4oleLib.TableCellAttributeConstants.txTableCellLeftTextGap, 50)
        lvTXObj.TableCellAttribute(liTable, liRow, liCol,
             Tx4oleLib.TableCellAttributeConstants.txTableCellRightTextGap, 50)

    End Sub

    ''' <summary>
    ''' Repeats the layout from Load, so the text control keeps its 50 inset and 75 top offset when
    ''' the form is resized.
    ''' </summary>
    Private Sub InzienLabOpdracht_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TXText_Formulier.Width = Me.Width - 100
        TXText_Formulier.Left = CInt((Me.Width - TXText_Formulier.Width) / 2)
        TXText_Formulier.Height = Me.Height - 140
        TXText_Formulier.Top = 75
    End Sub

    ''' <summary>
    ''' Returns the column's value as text; DBNull gives an empty string. A missing column or a
    ''' Nothing row is caught and also gives an empty string, so callers treat absent and blank
    ''' values the same through &lt;&gt; "".
    ''' </summary>
    Public Function GetDataField(ByVal lsField As String, ByVal drRow As DataRow) As String
        Dim lsValue As String = ""
        Try
            lsValue = drRow(lsField).ToString
        Catch ex As Exception
            Dim ls_dummy As String = ""
        End Try

        Return lsValue

    End Function

    ''' <summary>
    ''' Runs when the control's content changes. It sets lbPageScheiding only when CurrentPages
    ''' differs from the stored count, then stores the new count, so the flag marks a change that
    ''' altered the number of pages.
    ''' </summary>
    Private Sub TXText_Formulier_Change(sender As Object, e As EventArgs) Handles TXText_Formulier.Change
        If TXText_Formulier.CurrentPages <> noPages Then
            noPages = TXText_Formulier.CurrentPages
            lbPageScheiding = True
        End If
    End Sub
End Class
