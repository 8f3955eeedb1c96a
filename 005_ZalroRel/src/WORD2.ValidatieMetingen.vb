' Writes a table of validation measurements into the document being built, sending formatting
' commands through LKE and text through OUTSTR, and can then append each measurement's own file
' after the table. Settings arrive in the RUBRIEK array: font sizes, spacing, column choice and
' order, a heading text, a macro name and PDF options, and out-of-range values fall back to fixed
' defaults. Rows come from the global gsValidatiemetingen list, read field by field with GetField.
' The table is typed cell by cell, with DoTab moving to the next cell, so the header has to be
' written before the data rows. AnalysisResultsShow is a separate yes/no filter over
' gsAnalyseResultaten that uses fixed texts and two configurable lists.
Imports System.IO

Partial Module WORD2

    ''' <summary>
    ''' RUBRIEK is read at fixed positions from 2 to 16, and RUBRIEK(8) is rewritten in place, so
    ''' the caller sees the normalised column order afterwards. SUBSCTNUM is passed on to
    ''' OPMAAKKOPJESWW, and WAIT is handed to every OUTSTR call.
    ''' </summary>
    Public Sub ValidatieMetingenTabelWW(ByRef RUBRIEK() As String, ByRef SUBSCTNUM As Integer, ByRef WAIT As Boolean)

        Dim iNtTotValidatieDocs As Short
        Dim iNtValDocs As Short
        Dim sWaarde As String
        Dim sFontnaam As String = ""
        Dim sTabStops As String = ""
        Dim sX1 As String
        Dim sX2 As String
        Dim sX3 As String

        sX1 = RUBRIEK(2)
        sX2 = RUBRIEK(3)
        sX3 = RUBRIEK(4)

        Dim sFontsize As Short
        Dim sMarginBefore As String
        Dim sMarginAfter As String
        Dim iTotColNumber As Short
        Dim sCellText As String
        Dim sDocRev As String
        Dim bAanwezig As Boolean

        Dim sMacro As String = RUBRIEK(5)
        Dim sDocKop As String = RUBRIEK(7)
        Dim dDocumentColumnWidth, dColumnWidthSum As Double
        Dim bFirst As Boolean
        Dim dColumnWidth1 As Double
        Dim sEersteWaarde As String
        Dim w1 As Short
        Dim dColumnWidth2, w2 As Double
        Dim sTussenWaarde As String
        Dim dColumnWidth3, w3 As Double
        Dim sOpnDatum As String
        Dim dHyperlinkColumnWidth, w4 As Double
        Dim sHyperlink As String
        Dim sKopOpmaak As String = RUBRIEK(11)

        ' Table font size: empty, or any value outside 4 to 15, gives 10. For example "3" gives 10
        ' and "12" gives 12.
        If sX3 = "" Then
            sFontsize = 10
        Else
            If VALSAFE(sX3) < 4 Or VALSAFE(sX3) > 15 Then
                sFontsize = 10
            Else
                sFontsize = VALSAFE(sX3)
            End If
        End If
        ' Spacing in points before and after each table paragraph, kept as text. Blank or outside
        ' 0 to 12 gives "4". Str puts a leading space before positive numbers, and Trim removes
        ' it.
        If Trim(sX2) = "" Then
            sMarginBefore = "4"
            sMarginAfter = "4"
        Else
            If VALSAFE(sX2) < 0 Or VALSAFE(sX2) > 12 Then
                sMarginBefore = "4"
                sMarginAfter = "4"
            Else
                sMarginBefore = Trim(Str(VALSAFE(sX2)))
                sMarginAfter = Trim(Str(VALSAFE(sX2)))
            End If
        End If

        Dim dValidatieDocumentColumnWidth As Double
        Dim sValDocument As String
        Dim wLink As Short
        'toegevoegd 4.0.4
        Dim iEr As Short
        Dim sBookMark As String
        Dim sFONtsizeCell As Short

        ' Font size for the heading above each inserted document. Empty gives -1, which later
        ' skips the FormatFont command; a value outside 4 to 15 gives 12 here, not 10 as for the
        ' table.
        If RUBRIEK(10) = "" Then
            sFONtsizeCell = -1
        Else
            If VALSAFE(RUBRIEK(10)) < 4 Or VALSAFE(RUBRIEK(10)) > 15 Then
                sFONtsizeCell = 12
            Else
                sFONtsizeCell = VALSAFE(RUBRIEK(10))
            End If
        End If

        Dim sMarginBeforeCell As String
        Dim sMarginAfterCell As String

        ' Spacing applied to inserted Word documents, following the same rules as the table
        ' spacing but with "1" as the default.
        If Trim(RUBRIEK(12)) = "" Then
            sMarginBeforeCell = "1"
            sMarginAfterCell = "1"
        Else
            If VALSAFE(RUBRIEK(12)) < 0 Or VALSAFE(RUBRIEK(12)) > 12 Then
                sMarginBeforeCell = "1"
                sMarginAfterCell = "1"
            Else
                sMarginBeforeCell = Trim(Str(VALSAFE(RUBRIEK(12))))
                sMarginAfterCell = Trim(Str(VALSAFE(RUBRIEK(12))))
            End If
        End If
        ' Usable width in cm that the shown columns share between them.
        dDocumentColumnWidth = 16.3
        Dim bFirstTime As Boolean
        Dim sableInhoud As String

        bFirstTime = True
        ' A given column order is normalised so GetField can walk it: "#" becomes "|", runs of "|"
        ' collapse to one, a leading "|" is dropped and a trailing one is added, so "#3##1"
        ' becomes "3|1|". The loop is needed because one Replace pass turns "|||" only into "||".
        If RUBRIEK(8) <> "" Then
            bFirstTime = False
            RUBRIEK(8) = Replace(RUBRIEK(8), "#", "|")
            Do
                RUBRIEK(8) = Replace(RUBRIEK(8), "||", "|")
            Loop Until InStr(RUBRIEK(8), "||") = 0
            If Left(RUBRIEK(8), 1) = "|" Then RUBRIEK(8) = Mid(RUBRIEK(8), 2)
            If Right(RUBRIEK(8), 1) <> "|" Then RUBRIEK(8) = RUBRIEK(8) & "|"
        End If
        sableInhoud = RUBRIEK(8)
        Dim sKol As String
        Dim dDocNamColumnWidth As Double

        ' Each of the five columns gets a show flag from SetOptionToShowExt. The hyperlink column
        ' defaults to "0" and the others default to "1".
        sEersteWaarde = SetOptionToShowExt((RUBRIEK(6)), 1, "1", sableInhoud)
        sTussenWaarde = SetOptionToShowExt((RUBRIEK(6)), 2, "1", sableInhoud)
        sOpnDatum = SetOptionToShowExt((RUBRIEK(6)), 3, "1", sableInhoud)
        sHyperlink = SetOptionToShowExt((RUBRIEK(6)), 4, "0", sableInhoud)
        sValDocument = SetOptionToShowExt((RUBRIEK(6)), 5, "1", sableInhoud)

        ' With no order given, the order is rebuilt from whichever of 1 to 5 appear as "|n|",
        ' always in ascending order. The prefixed "|" lets the first entry match. When none is
        ' found, the default is 1, 2, 3, 5, which leaves out the hyperlink column.
        If bFirstTime = True Then
            sKol = ""
            sableInhoud = "|" & sableInhoud
            If InStr(sableInhoud, "|1|") > 0 Then sKol = sKol & "1|"
            If InStr(sableInhoud, "|2|") > 0 Then sKol = sKol & "2|"
            If InStr(sableInhoud, "|3|") > 0 Then sKol = sKol & "3|"
            If InStr(sableInhoud, "|4|") > 0 Then sKol = sKol & "4|"
            If InStr(sableInhoud, "|5|") > 0 Then sKol = sKol & "5|"
            sableInhoud = sKol
            If sableInhoud = "" Then sableInhoud = "1|2|3|5|"
        End If

        ' Relative weights of the five columns. Only the shown ones are summed, and each shown
        ' column gets its weight's share of 16.3 cm.
        w1 = 2
        w2 = 2
        w3 = 2
        w4 = 3
        wLink = 5

        dColumnWidthSum = 0.0#
        If sEersteWaarde <> "0" Then dColumnWidthSum = dColumnWidthSum + w1
        If sTussenWaarde <> "0" Then dColumnWidthSum = dColumnWidthSum + w2
        If sOpnDatum <> "0" Then dColumnWidthSum = dColumnWidthSum + w3
        If sHyperlink <> "0" Then dColumnWidthSum = dColumnWidthSum + w4
        If sValDocument = "1" Then dColumnWidthSum = dColumnWidthSum + wLink

        dColumnWidth1 = 0.0#
        dColumnWidth2 = 0.0#
        dColumnWidth3 = 0.0#
        dHyperlinkColumnWidth = 0.0#
        dValidatieDocumentColumnWidth = 0.0#

        ' Widths are rounded to one decimal through Format. Example with all but the hyperlink
        ' column shown: the sum is 11, 16.3/11*2 = 2.96 gives 3.0, and 16.3/11*5 = 7.41 gives 7.4.
        If sEersteWaarde <> "0" Then dColumnWidth1 = Format((dDocumentColumnWidth / dColumnWidthSum) * w1, "0.0")
        If sTussenWaarde <> "0" Then dColumnWidth2 = Format((dDocumentColumnWidth / dColumnWidthSum) * w2, "0.0")
        If sOpnDatum <> "0" Then dColumnWidth3 = Format((dDocumentColumnWidth / dColumnWidthSum) * w3, "0.0")
        If sHyperlink <> "0" Then dHyperlinkColumnWidth = Format((dDocumentColumnWidth / dColumnWidthSum) * w4, "0.0")
        If sValDocument = "1" Then dValidatieDocumentColumnWidth = Format((dDocumentColumnWidth / dColumnWidthSum) * wLink, "0.0")

        ' dDocNamColumnWidth first holds the rounding remainder, which is added to one shown
        ' column so the widths add back up to 16.3. Continuing the example: 3.0+3.0+3.0+7.4 = 16.4
        ' leaves -0.1. Column 1 only takes a positive remainder, so column 2 gets it and becomes
        ' 2.9.
        dDocNamColumnWidth = dColumnWidth1 + dColumnWidth2 + dValidatieDocumentColumnWidth + dColumnWidth3 + dHyperlinkColumnWidth
        dDocNamColumnWidth = Format(dDocumentColumnWidth - dDocNamColumnWidth, "0.0")
        If dDocNamColumnWidth <> 0 Then
            If dDocNamColumnWidth > 0 And dColumnWidth1 > 0 Then
                dColumnWidth1 = dColumnWidth1 + dDocNamColumnWidth
                dDocNamColumnWidth = 0
            End If
            If dDocNamColumnWidth <> 0 And dColumnWidth2 > 0 Then
                dColumnWidth2 = dColumnWidth2 + dDocNamColumnWidth
                dDocNamColumnWidth = 0
            End If
            If dDocNamColumnWidth <> 0 And dColumnWidth3 > 0 Then
                dColumnWidth3 = dColumnWidth3 + dDocNamColumnWidth
                dDocNamColumnWidth = 0
            End If
            If dDocNamColumnWidth <> 0 And dHyperlinkColumnWidth > 0 Then
                dHyperlinkColumnWidth = dHyperlinkColumnWidth + dDocNamColumnWidth
                dDocNamColumnWidth = 0
            End If
            If dDocNamColumnWidth <> 0 And dValidatieDocumentColumnWidth > 0 Then
                dValidatieDocumentColumnWidth = dValidatieDocumentColumnWidth + dDocNamColumnWidth
                dDocNamColumnWidth = 0
            End If
        End If

        ' Every entry of gsValidatiemetingen is counted, since bAanwezig is set True each time.
        For iNtValDocs = 1 To giNrValidatiemetingen
            bAanwezig = True
            If bAanwezig = True Then
                iNtTotValidatieDocs = iNtTotValidatieDocs + 1
            End If
        Next
        Dim saKeuzeKolomToevoeging(0 To 15) As String
        Dim saDocs(0 To 1) As String

        ' With no measurements the table is skipped and a non-blank heading text is written on its
        ' own. The exception is the heading "X": then one empty row is kept, and "XSETX" marks it
        ' for the TEKST(666) text written later.
        If iNtTotValidatieDocs < 1 And sDocKop <> "X" Then
            If Trim(sDocKop) <> "" Then
                OUTSTR(sDocKop, WAIT)
                OUTSTR("~", WAIT)
            End If
            Exit Sub
        ElseIf iNtTotValidatieDocs < 1 And sDocKop = "X" Then
            iNtTotValidatieDocs = 1
            sDocKop = "XSETX"
        End If

        If Trim(sX1) <> "" Then PlaatsInleidingNietvantoepassingZinWW(sX1, "", WAIT)
        iTotColNumber = 0

        ' The hyperlink column counts only when its flag is "1", and the document column whenever
        ' its flag is not "0". The header and data loops use these same tests.
        If sEersteWaarde <> "0" Then iTotColNumber = iTotColNumber + 1
        If sTussenWaarde <> "0" Then iTotColNumber = iTotColNumber + 1
        If sOpnDatum <> "0" Then iTotColNumber = iTotColNumber + 1
        If sHyperlink = "1" Then iTotColNumber = iTotColNumber + 1
        If sValDocument <> "0" Then iTotColNumber = iTotColNumber + 1
        '####################
        '#Tabel Opmaken (begin)
        iNtTotValidatieDocs = iNtTotValidatieDocs + 1
        ' The row count has one extra row for the header. Styling is applied now, while the new
        ' table can still be selected as a whole, because its cells are filled in one by one
        ' afterwards.
        LKE("[TableInsertTable .NumColumns=" & Str(iTotColNumber) & ", .NumRows=" & Str(iNtTotValidatieDocs) & "]") 'Voeg een tabel toe

        LKE("[TableSelectTable]") 'Selecteer de tabel
        If sFontnaam <> "" Then
            LKE("[FormatFont .Points=""" & Str(sFontsize) & """, .Font=""" & sFontnaam & """]")
        Else
            LKE("[FormatFont .Points=""" & Str(sFontsize) & """]")
        End If

        ' Row splitting is turned off and keep-with-next is set on every row, so the table stays
        ' together. The last row releases keep-with-next once the data is in.
        LKE("[FormatParagraph .Before=""" & sMarginBefore & " pt"", .After=""" & sMarginAfter & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
        LKE("[TableRowHeight .AllowRowSplit = 0]") 'paginanovereggrens voor text niet toegestaan
        LKE("[FormatParagraph .KeepWithNext=1]")
        ' CharLeft collapses the table selection to its start, so TableSelectRow picks only the
        ' header row, which gets bold text and top and bottom borders.
        LKE("[CharLeft 1]")
        LKE("[TableSelectRow]")
        LKE("[Bold 1]")
        LKE("[BorderTop 1]")
        LKE("[BorderBottom 1]")

        OUTSTR("%{HOME}", WAIT)

        bFirst = True
        dDocNamColumnWidth = 0.0#
        ' Walks the column order by position until GetField returns empty, reusing
        ' dDocNamColumnWidth as the counter. Widths are set while typing the header because each
        ' TableColumnWidth acts on the column holding the cursor. DoTab is skipped only before the
        ' first shown column.
        Do

            dDocNamColumnWidth = dDocNamColumnWidth + 1
            sWaarde = GetField(sableInhoud, CStr(dDocNamColumnWidth))
            If sWaarde = "" Then Exit Do
            Select Case sWaarde
                Case "1" 'eerste waarde
                    If sEersteWaarde <> "0" Then
                        If bFirst = False Then DoTab()
                        bFirst = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & CStr(dColumnWidth1) & " cm"", .SpaceBetweenCols=""" & sTabStops & """]")
                        OUTSTR(TEKST(1023), WAIT)
                    End If
                Case "2" 'tussenwaarden
                    If sTussenWaarde <> "0" Then
                        If bFirst = False Then DoTab()
                        bFirst = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & CStr(dColumnWidth2) & " cm"", .SpaceBetweenCols=""" & sTabStops & """]")
                        OUTSTR(TEKST(1024), WAIT)
                    End If
                Case "3" 'opnamedatum
                    If sOpnDatum <> "0" Then
                        If bFirst = False Then DoTab()
                        bFirst = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & CStr(dColumnWidth3) & " cm"", .SpaceBetweenCols=""" & sTabStops & """]")
                        OUTSTR(TEKST(1025), WAIT)
                    End If
                Case "4" 'hyperlink
                    If sHyperlink = "1" Then
                        If bFirst = False Then DoTab()
                        bFirst = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & CStr(dHyperlinkColumnWidth) & " cm"", .SpaceBetweenCols=""" & sTabStops & """]")
                        OUTSTR(TEKST(1026), WAIT)
                    End If
                Case "5" 'document
                    If sValDocument <> "0" Then
                        If bFirst = False Then DoTab()
                        bFirst = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & CStr(dValidatieDocumentColumnWidth) & " cm"", .SpaceBetweenCols=""" & sTabStops & """]")
                        OUTSTR(TEKST(1027), WAIT)
                    End If
            End Select
        Loop
        ' Every data cell is preceded by DoTab, because the cursor is left in the last filled
        ' cell, whether that is in the header or in the previous row.
        For iNtValDocs = 1 To giNrValidatiemetingen
            bAanwezig = True
            If bAanwezig = True Then
                dDocNamColumnWidth = 0.0#
                Do
                    dDocNamColumnWidth = dDocNamColumnWidth + 1
                    sWaarde = GetField(sableInhoud, CStr(dDocNamColumnWidth))
                    If sWaarde = "" Then Exit Do
                    Select Case sWaarde
                        Case "1" 'eerste waarde
                            If sEersteWaarde <> "0" Then
                                DoTab()
                                ' Fields 2 to 6 of each measurement feed columns 1 to 5 in that
                                ' order.
                                OUTSTR(GetField(gsValidatiemetingen(iNtValDocs), 2), WAIT)
                            End If
                        Case "2" 'tussenwaarden
                            If sTussenWaarde <> "0" Then
                                DoTab()
                                sDocRev = GetField(gsValidatiemetingen(iNtValDocs), 3)
                                sCellText = Trim(sDocRev)
                                OUTSTR(sCellText, WAIT)
                            End If
                        Case "3" 'opnamedatum
                            If sOpnDatum <> "0" Then
                                DoTab()
                                sDocRev = GetField(gsValidatiemetingen(iNtValDocs), 4)
                                sCellText = Trim(sDocRev)
                                OUTSTR(sCellText, WAIT)
                            End If
                        Case "4" 'hyperlink
                            If sHyperlink = "1" Then
                                DoTab()
                                sDocRev = GetField(gsValidatiemetingen(iNtValDocs), 5)
                                sCellText = Trim(sDocRev)
                                ' A leading project number followed by "_" is stripped, ignoring
                                ' case. With gsProjNum "P12", "p12_rapport.doc" is shown as
                                ' "rapport.doc".
                                If InStr(LCase(sCellText), LCase(gsProjNum & "_")) = 1 Then
                                    sCellText = Mid(sCellText, Len(gsProjNum & "_") + 1)
                                End If
                                OUTSTR(sCellText, WAIT)
                            End If
                        Case "5" 'gerevalideerd document
                            If sValDocument <> "0" Then
                                DoTab()
                                sDocRev = GetField(gsValidatiemetingen(iNtValDocs), 6)
                                ' Every "##" in the document field is turned into "+~" before it
                                ' is written.
                                sDocRev = Replace(sDocRev, "##", "+~")
                                OUTSTR(sDocRev, WAIT)
                            End If
                    End Select
                Loop
            End If
        Next

        ' The marked empty row gets the TEKST(666) text in its first cell.
        If sDocKop = "XSETX" Then
            DoTab()
            OUTSTR(TEKST(666), WAIT)
        End If
        ' The cursor is in the last row, which gets the closing bottom border and turns
        ' keep-with-next off so following text can move freely.
        LKE("[TableSelectRow]")
        LKE("[BorderBottom 1]")
        LKE("[FormatParagraph .KeepWithNext=0]")
        'Einde tabel opmaken (einde)
        '##########################

        If sMacro <> "" Then
            ' The optional macro named in RUBRIEK(5) runs right after the table is formatted,
            ' before the cursor moves to the end of the document.
            LKE("[ToolsMacro .Name=""" & sMacro & """, .Run]")
        End If
        LKE("[EndOfDocument]")
        LKE("[Style ""Normal""]")
        '####################### opmaak voor en andraf de tabel is gedaan
        '####################verwerk de validatiedocumnenten

        If RUBRIEK(9) <> "1" Then Exit Sub


        ' This step only runs when RUBRIEK(9) is "1". Field 5, the same field shown in the
        ' hyperlink column, names a file under gsDirProject, and missing files are skipped without
        ' any text.
        For iNtValDocs = 1 To giNrValidatiemetingen
            sDocRev = GetField(gsValidatiemetingen(iNtValDocs), 5)
            If file.Exists(gsDirProject & sDocRev) = False Then GoTo volgende


            sCellText = Trim(sDocRev)

            If InStr(LCase(sCellText), LCase(gsProjNum & "_")) = 1 Then
                sCellText = Mid(sCellText, Len(gsProjNum & "_") + 1)
            End If

            ' Each inserted file gets a heading paragraph between the two OPMAAKKOPJESWW calls.
            ' The heading is kept with the file that follows and is sized by the cell font size
            ' when one was set.
            OUTSTR("^~", WAIT)
            OPMAAKKOPJESWW("1", sKopOpmaak, HSNUM, SCTNUM, SUBSCTNUM)
            If sFONtsizeCell > 0 Then
                LKE("[FormatFont .Points=""" & Str(sFONtsizeCell) & """]")
            End If
            LKE("[FormatParagraph .KeepWithNext=1]")
            OUTSTR("Document: " & sCellText & "~", WAIT)
            LKE("[FormatParagraph .KeepWithNext=0]")
            OPMAAKKOPJESWW("2", sKopOpmaak, HSNUM, SCTNUM, SUBSCTNUM)
            LKE("[Style ""Normal""]")

            ' Both extensions are tested because Right(..., 4) of a ".docx" name is "docx".
            If Right(LCase(sDocRev), 4) = ".doc" Or Right(LCase(sDocRev), 5) = ".docx" Then 'word document
                iEr = 0
                ' The bookmark name joins the current time, to the second, with the loop index, so
                ' two files inserted in the same second still get distinct marks. The bookmark
                ' records where the file starts, so the inserted range can be selected again.
                sBookMark = "BM" & Format(Now(), "yyyyMMddHHmmss") & CStr(iNtValDocs)
                ' A failing bookmark or insert jumps to PROBERR, which sets iEr and resumes at the
                ' next statement. The loop then goes on, and the failure is reported as text in
                ' the document.
                On Error GoTo PROBERR
                LKE("[EditBookmark .Name=""" & sBookMark & """, .Add]")
                LKE("[InsertFile .Name = """ & gsDirProject & sDocRev & """, .Range = """", .ConfirmConversions = 0, .Link = 0]")
                On Error GoTo 0
                If iEr = 1 Then
                    OUTSTR("Het document in niet in te voegen.~", WAIT)
                Else
                    ' The range from the bookmark to the end of the document is exactly the
                    ' inserted content. It gets the cell spacing before the selection collapses to
                    ' the end.
                    LKE("[EditBookmark .Name=""" & sBookMark & """, .Goto]")
                    LKE("[EndOfDocument 1]")
                    LKE("[FormatParagraph .Before=""" & sMarginBeforeCell & " pt"", .After=""" & sMarginAfterCell & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
                    LKE("[EndOfDocument]")
                    LKE("[Style ""Normal""]")
                End If
            ElseIf Right(LCase(sDocRev), 4) = ".pdf" Then 'pdf document
                ' PDFs go through ConverteerEnPlaatsPDF with one document at index 1 and options
                ' at indexes 2 to 10, and RUBRIEK(13) to RUBRIEK(16) are passed through unchanged.
                saDocs(1) = gsDirProject & sDocRev
                saKeuzeKolomToevoeging(2) = "0" 'voeg geen cover toe
                saKeuzeKolomToevoeging(3) = "1" 'voeg blanco pagina als nodig toe
                saKeuzeKolomToevoeging(4) = "1" 'altijd opmaaktitel gebruiken
                saKeuzeKolomToevoeging(5) = "" 'geen titel ingevuld
                saKeuzeKolomToevoeging(6) = RUBRIEK(13)
                saKeuzeKolomToevoeging(7) = RUBRIEK(14)
                saKeuzeKolomToevoeging(8) = RUBRIEK(15)
                saKeuzeKolomToevoeging(9) = RUBRIEK(16)
                saKeuzeKolomToevoeging(10) = "0" 'niet de bladmuziek ' 4.0.5 bestaat niet meer..
                ConverteerEnPlaatsPDF(1, saDocs, saKeuzeKolomToevoeging)
            Else
                OUTSTR("Het type document wordt niet ondersteund en is daarom niet in te voegen.~", WAIT)
            End If
volgende:
        Next


        ' Keeps normal flow from falling into the error handler below.
        Exit Sub

PROBERR:
        ' Only the insert of a Word file runs under this handler. Resume Next lets the code after
        ' it test iEr.
        iEr = 1
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns False for results that should be hidden: a value of "niet aantoonbaar" or "niet van
    ''' toepassing", the analysis "hechtgebondenheid", or any value or name found in the two
    ''' configured lists. All comparisons ignore case. The lists are indexed from 1, are searched
    ''' only while the result is still True, and the search stops at the first match.
    ''' </summary>
    Function AnalysisResultsShow(IndexInAnalyseResultaten As Short) As Boolean

        AnalysisResultsShow = True
        If LCase(gsAnalyseResultaten(IndexInAnalyseResultaten).Meetwaarde) = "niet aantoonbaar" Or
                LCase(gsAnalyseResultaten(IndexInAnalyseResultaten).Meetwaarde) = "niet van toepassing" Or
                LCase(gsAnalyseResultaten(IndexInAnalyseResultaten).AnalyseNaam) = "hechtgebondenheid" Then
            AnalysisResultsShow = False
        End If
        Dim i As Short

        If AnalysisResultsShow = True And giNrAnalyseOpschonenMeetwaarde > 0 Then '3.139
            For i = 1 To giNrAnalyseOpschonenMeetwaarde
                If LCase(gsAnalyseResultaten(IndexInAnalyseResultaten).Meetwaarde) = LCase(gsAnalyseOpschonenMeetwaarde(i)) Then
                    AnalysisResultsShow = False
                    Exit For
                End If
            Next
        End If
        If AnalysisResultsShow = True And giNrAnalyseOpschonenName > 0 Then '3.139
            For i = 1 To giNrAnalyseOpschonenName
                If LCase(gsAnalyseResultaten(IndexInAnalyseResultaten).AnalyseNaam) = LCase(gsAnalyseOpschonenName(i)) Then
                    AnalysisResultsShow = False
                    Exit For
                End If
            Next
        End If

    End Function
End Module
