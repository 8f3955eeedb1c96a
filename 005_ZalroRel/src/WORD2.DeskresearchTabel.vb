' Builds the desk-research sources table in Word from the global records gsDeskresearchRecords.
' Word commands go out as bracketed strings through LKE, and cell text and keystrokes go out
' through OUTSTR. Layout settings are read from the RUBRIEK array. A first pass counts the records
' that pass the filter, so the table can be created with the right number of rows. A second pass
' with the same filter then fills those rows, so the two filter blocks must stay identical.
Imports ZalroRel.Global1
Imports ZalroRel.WORD0
Imports ZalroRel.WORD1
Imports ZalroRel.R2W_Module
Imports ZalroRel.Declaraties

Partial Module WORD2

    ''' <summary>
    ''' Writes the desk-research sources table, or only the RUBRIEK(8) intro line when no source
    ''' passes the filter. RUBRIEK(13) = "1" hands the whole job to the Talnetor variant.
    ''' </summary>
    Public Sub DeskresearchBronnenTabelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)

        Dim sTXT As String

        Dim sTableWidth As String
        Dim sCellWidth As String
        Dim sColumnWidth As String

        Dim iColumns As Short
        Dim iFontSize As Short
        Dim iRow As Short

        Dim sSpatieBoven As String
        Dim sSpatieOnder As String

        Dim sStructuur1 As String
        Dim sStructuur2 As String
        Dim sStructuur3 As String
        Dim sStructuur4 As String

        Dim sTableFontName As String = ""


        Dim sAchterTabelMacro As String

        Dim sBronnenInleiding As String
        Dim sSpatieRijBronAnalyse As String
        Dim sFontSizeBronAnalyse As String
        Dim sBronnenTabelStructuur As String

        Dim SFLTIDS As String
        Dim sSFLTIDS As String
        Dim sFLTID As String
        Dim sFLTOMS As String

        Dim sDRA_02 As String
        Dim sDRA_03 As String

        Dim lINDEX As Short

        Dim bCONT As Boolean

        ' This check comes before any other RUBRIEK entry is read, so the settings below apply
        ' only to the standard layout.
        If RUBRIEK(13) = "1" Then    'TEMPLATE met afwijkende header
            DeskresearchBronnenTabelWW_Talnetor(RUBRIEK, WAIT)
            Exit Sub
        End If

        '--------------------------------------------------------------------------------------------------------
        'Bronnen inleiding zin 
        sBronnenInleiding = RUBRIEK(2)

        '--------------------------------------------------------------------------------------------------------
        'sSpatieRijBronAnalyse:
        sSpatieRijBronAnalyse = RUBRIEK(3)

        '--------------------------------------------------------------------------------------------------------
        'FontSize
        sFontSizeBronAnalyse = RUBRIEK(4)

        'Macro na de tabel
        sAchterTabelMacro = RUBRIEK(12)

        'Kolombreedtes
        sCellWidth = "4 cm"
        ' The first column is 4 cm and the second 12.3 cm, which adds up to the 16.3 cm used when
        ' the table collapses to one column.
        sTableWidth = "12.3 cm"
        sColumnWidth = "0.3 cm"

        ' The font size defaults to 10 when blank or when VALSAFE gives a value outside 4 to 13;
        ' for example "14" becomes 10 and "8" stays 8.
        If sFontSizeBronAnalyse = "" Then
            iFontSize = 10
        Else
            If VALSAFE(sFontSizeBronAnalyse) < 4 Or VALSAFE(sFontSizeBronAnalyse) > 13 Then
                iFontSize = 10
            Else
                iFontSize = VALSAFE(sFontSizeBronAnalyse)
            End If
        End If

        '--------------------------------------------------------------------------------------------------------
        'Spatie boven en onder de tekstregels in de tabel
        If Trim(sSpatieRijBronAnalyse) = "" Then
            sSpatieBoven = "1"
            sSpatieOnder = "1"
        Else
            ' Spacing of 0 to 9 points is used both above and below each paragraph, while blank or
            ' out-of-range input gives 1. Trim removes the leading space that Str adds to
            ' non-negative numbers, so "3" becomes "3 pt" in the command.
            If VALSAFE(sSpatieRijBronAnalyse) < 0 Or VALSAFE(sSpatieRijBronAnalyse) > 9 Then
                sSpatieBoven = "1"
                sSpatieOnder = "1"
            Else
                sSpatieBoven = Trim(Str(VALSAFE(sSpatieRijBronAnalyse)))
                sSpatieOnder = Trim(Str(VALSAFE(sSpatieRijBronAnalyse)))
            End If
        End If

        '--------------------------------------------------------------------------------------------------------
        'sBronnenTabelStructuur
        sBronnenTabelStructuur = RUBRIEK(5)

        'Get One structuur
        sStructuur1 = Mid(sBronnenTabelStructuur, 1, 1)
        ' Each character of RUBRIEK(5) switches one part of column 2: period, type, document,
        ' remarks. Only "0" switches a part off, so a short string such as "10" turns period,
        ' document and remarks on, because missing characters come back as "".
        sStructuur2 = Mid(sBronnenTabelStructuur, 2, 1)
        sStructuur3 = Mid(sBronnenTabelStructuur, 3, 1)
        sStructuur4 = Mid(sBronnenTabelStructuur, 4, 1)

        '--------------------------------------------------------------------------------------------------------
        'Bronnen die opgenomen worden
        SFLTIDS = ""
        ' The include list is normalised so every ID sits between pipes; "12#7" becomes "|12|7|".
        ' A lookup of "|2|" then cannot match inside 12.
        If RUBRIEK(6) <> "" Then
            SFLTIDS = Replace(RUBRIEK(6), "#", "|")
            If Right(SFLTIDS, 1) <> "|" Then SFLTIDS = SFLTIDS & "|"
            If Left(SFLTIDS, 1) <> "|" Then SFLTIDS = "|" & SFLTIDS
        End If
        '--------------------------------------------------------------------------------------------------------
        'Bronnen die uitgesloten worden
        sSFLTIDS = ""
        ' The exclude list gets the same normalisation as the include list.
        If RUBRIEK(7) <> "" Then
            sSFLTIDS = Replace(RUBRIEK(7), "#", "|")
            If Right(sSFLTIDS, 1) <> "|" Then sSFLTIDS = sSFLTIDS & "|"
            If Left(sSFLTIDS, 1) <> "|" Then sSFLTIDS = "|" & sSFLTIDS
        End If

        'Build the ReportTable-----------------------------------------------------------------------------------
        If True Then
            ' Row 1 is the header, and each accepted record adds one row, so after the loop iRow
            ' is the total row count for TableInsertTable.
            iRow = 1
            'Integer. The row that will contain some text.
            For lINDEX = 1 To giNrDeskresearchRecords

                bCONT = True

                ' A record is kept only when field 6 is "1", its ID (field 8) is in the include
                ' list if one is given, and it is not in the exclude list. A record with an empty
                ' ID skips both list checks.
                sFLTOMS = GetField(gsDeskresearchRecords(lINDEX), 6) 'Extended Filter
                sFLTID = GetField(gsDeskresearchRecords(lINDEX), 8)

                If sFLTOMS <> "1" Then bCONT = False
                If SFLTIDS <> "" Then
                    If sFLTID <> "" Then
                        If InStr(SFLTIDS, "|" & sFLTID & "|") = 0 Then bCONT = False
                    End If
                End If
                If sSFLTIDS <> "" Then
                    If sFLTID <> "" Then
                        If InStr(sSFLTIDS, "|" & sFLTID & "|") > 0 Then bCONT = False
                    End If
                End If

                If bCONT = True Then
                    iRow = iRow + 1
                End If

            Next lINDEX

            ' No record passed the filter, so no table is built and only the optional intro line
            ' from RUBRIEK(8) is written.
            If iRow <= 1 Then
                'Inclusie intro zin:
                If Trim(RUBRIEK(8)) <> "" Then

                    sTXT = Trim(RUBRIEK(8)) 'Intro
                    OUTSTR(sTXT, WAIT)

                    sTXT = "~"
                    OUTSTR(sTXT, WAIT)
                End If
            Else
                If Trim(sBronnenInleiding) <> "" Then
                    ' The intro sentence is written only when at least one row will follow.
                    PlaatsInleidingNietvantoepassingZinWW(sBronnenInleiding, "", WAIT)
                End If

                ' With all four structure flags "0" there is nothing for column 2, so the table
                ' becomes a single 16.3 cm column.
                If (sStructuur1 = "0" And sStructuur2 = "0" And sStructuur3 = "0" And sStructuur4 = "0") Then
                    iColumns = 1
                    sCellWidth = "16.3 cm"
                Else
                    iColumns = 2
                End If

                sTXT = "[TableInsertTable .NumColumns=" & Str(iColumns) & ", .NumRows=" & Str(iRow) & "]"
                LKE(sTXT)

                ' Font, spacing, no row splitting and keep-with-next are applied to the whole
                ' table selection in one go, which keeps the table together on one page where
                ' possible.
                sTXT = "[TableSelectTable]"
                LKE(sTXT)
                'Alles in 1 keer:
                If sTableFontName <> "" Then
                    sTXT = "[FormatFont .Points=""" & Str(iFontSize) & """, .Font=""" & sTableFontName & """]"
                    LKE(sTXT)
                Else
                    sTXT = "[FormatFont .Points=""" & Str(iFontSize) & """]"
                    LKE(sTXT)
                End If

                sTXT = "[FormatParagraph .Before=""" & sSpatieBoven & " pt"", .After=""" & sSpatieOnder & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]"
                LKE(sTXT)

                sTXT = "[TableRowHeight .AllowRowSplit = 0]"
                LKE(sTXT)

                sTXT = "[FormatParagraph .KeepWithNext=1]"
                LKE(sTXT)

                ' RUBRIEK(11) is the border mode: "2" draws inside borders and "3" draws inside
                ' and outside borders. "1" draws a bottom border under each data cell in the row
                ' loop.
                If RUBRIEK(11) = "2" Then
                    sTXT = "[BorderInside 1]"
                    LKE(sTXT)
                ElseIf RUBRIEK(11) = "3" Then
                    sTXT = "[BorderOutside 1]"
                    LKE(sTXT)
                    sTXT = "[BorderInside 1]"
                    LKE(sTXT)
                End If

                ' This collapses the whole-table selection to its start, so the next
                ' TableSelectRow acts on the header row only.
                sTXT = "[CharLeft 1]"
                LKE(sTXT)

                'Top row:
                sTXT = "[TableSelectRow]"
                LKE(sTXT)
                sTXT = "[Bold 1]"
                LKE(sTXT)

                sTXT = "[BorderTop 1]"
                LKE(sTXT)

                sTXT = "[BorderBottom 1]"
                LKE(sTXT)

                ' Alt+Home puts the cursor in the first cell of the header row before the column
                ' widths and labels are set.
                sTXT = "%{HOME}"
                OUTSTR(sTXT, WAIT)

                sTXT = "[TableColumnWidth .ColumnWidth=""" & sCellWidth & """, .SpaceBetweenCols=""" & sColumnWidth & """]"
                LKE(sTXT)

                ' The header labels fall back to "Titel" and "Informatie" when RUBRIEK(9) or
                ' RUBRIEK(10) is blank.
                If Trim(RUBRIEK(9)) <> "" Then
                    sTXT = Trim(RUBRIEK(9))
                    OUTSTR(sTXT, WAIT)
                Else
                    sTXT = "Titel"
                    OUTSTR(sTXT, WAIT)
                End If

                If (sStructuur1 = "0" And sStructuur2 = "0" And sStructuur3 = "0" And sStructuur4 = "0") Then

                Else
                    ' Tabbing into the second header cell lets the 12.3 cm width apply to that
                    ' column.
                    DoTab()
                    sTXT = "[TableColumnWidth .ColumnWidth=""" & sTableWidth & """, .SpaceBetweenCols=""" & sColumnWidth & """]"
                    LKE(sTXT)
                    If Trim(RUBRIEK(10)) <> "" Then
                        sTXT = Trim(RUBRIEK(10))
                        OUTSTR(sTXT, WAIT)
                    Else
                        sTXT = "Informatie"
                        OUTSTR(sTXT, WAIT)
                    End If
                End If

                ' This second pass must use exactly the same filter as the counting pass;
                ' otherwise the number of rows filled would not match the number of rows created.
                For lINDEX = 1 To giNrDeskresearchRecords

                    bCONT = True

                    sFLTOMS = GetField(gsDeskresearchRecords(lINDEX), 6) 'Extended Filter
                    sFLTID = GetField(gsDeskresearchRecords(lINDEX), 8)

                    If sFLTOMS <> "1" Then bCONT = False
                    If SFLTIDS <> "" Then
                        If sFLTID <> "" Then
                            If InStr(SFLTIDS, "|" & sFLTID & "|") = 0 Then bCONT = False
                        End If
                    End If
                    If sSFLTIDS <> "" Then
                        If sFLTID <> "" Then
                            If InStr(sSFLTIDS, "|" & sFLTID & "|") > 0 Then bCONT = False
                        End If
                    End If

                    If bCONT = True Then

                        ' Each accepted record starts with a tab, which moves from the last filled
                        ' cell into the first cell of the next row already made by
                        ' TableInsertTable.
                        DoTab()

                        'Column 1:
                        sTXT = GetField(gsDeskresearchRecords(lINDEX), 2) 'Extended Filter Description
                        OUTSTR(sTXT, WAIT)

                        If RUBRIEK(11) = "1" Then
                            sTXT = "[BorderBottom 1]"
                            LKE(sTXT)
                        End If

                        If (sStructuur1 = "0" And sStructuur2 = "0" And sStructuur3 = "0" And sStructuur4 = "0") Then

                        Else
                            DoTab()

                            'Column 2
                            sTXT = ""
                            ' Column 2 joins the enabled, non-empty parts with "+~", putting no
                            ' separator before the first part. The period is cut at its first
                            ' space but keeps that space, so "abc def" becomes "abc ". With type
                            ' "T" the cell then reads "abc +~Type: T".
                            If sStructuur1 <> "0" Then
                                sDRA_02 = GetField(gsDeskresearchRecords(lINDEX), 3) 'Research period
                                If sDRA_02 <> "" Then
                                    If InStr(sDRA_02, " ") > 0 Then
                                        sDRA_02 = Left(sDRA_02, InStr(sDRA_02, " "))
                                    End If
                                    If sTXT <> "" Then sTXT = sTXT & "+~"
                                    sTXT = sTXT & sDRA_02
                                End If
                            End If
                            If sStructuur2 <> "0" Then
                                sDRA_02 = GetField(gsDeskresearchRecords(lINDEX), 4) 'Research type
                                If sDRA_02 <> "" Then
                                    If sTXT <> "" Then sTXT = sTXT & "+~"
                                    sTXT = sTXT & "Type: " & sDRA_02
                                End If
                            End If
                            If sStructuur3 <> "0" Then
                                sDRA_02 = GetField(gsDeskresearchRecords(lINDEX), 5) 'Research documents
                                If sDRA_02 <> "" Then
                                    If sTXT <> "" Then sTXT = sTXT & "+~"
                                    sTXT = sTXT & "Document: " & sDRA_02
                                End If
                            End If
                            If sStructuur4 <> "0" Then
                                sDRA_03 = GetField(gsDeskresearchRecords(lINDEX), 7) 'Research remarks
                                If sDRA_03 <> "" Then
                                    ' Remarks may hold "##" as an internal break, which becomes
                                    ' the same "+~" separator used between parts.
                                    sDRA_03 = Replace(sDRA_03, "##", "+~")
                                    If sTXT <> "" Then sTXT = sTXT & "+~"
                                    sTXT = sTXT & sDRA_03
                                End If
                            End If
                            OUTSTR(sTXT, WAIT)
                            If RUBRIEK(11) = "1" Then
                                sTXT = "[BorderBottom 1]"
                                LKE(sTXT)
                            End If

                        End If



                    End If

                Next lINDEX

                'End of the Table...

                sTXT = "[TableSelectRow]"
                ' After the loop the cursor is in the last row. Selecting it adds the bottom rule
                ' that closes the table and clears keep-with-next, so the text after the table is
                ' not held to it.
                LKE(sTXT)

                sTXT = "[BorderBottom 1]"
                LKE(sTXT)

                sTXT = "[FormatParagraph .KeepWithNext=0]"
                LKE(sTXT)

                ' The optional macro from RUBRIEK(12) runs while the last table row is still
                ' selected, before the cursor leaves the table.
                If sAchterTabelMacro <> "" Then
                    sTXT = "[ToolsMacro .Name=""" & sAchterTabelMacro & """, .Run]"
                    LKE(sTXT)
                End If

                ' Jumping to the end of the document and resetting to Normal style means later
                ' output lands after the table without its formatting.
                sTXT = "[EndOfDocument]"
                LKE(sTXT)

                sTXT = "[Style ""Normal""]"
                LKE(sTXT)


            End If

        End If

    End Sub

End Module
