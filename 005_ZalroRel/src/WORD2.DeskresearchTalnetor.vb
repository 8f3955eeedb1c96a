' Builds a two-column Word table that lists the active desk-research source records held in
' gsDeskresearchRecords, with labels, widths, font size, spacing, borders and filters taken from
' the RUBRIEK settings array. The records are walked twice with identical filtering. The first
' pass only counts the table rows. The second fills the cells one by one, moving between cells
' with DoTab and writing text with OUTSTR, while LKE sends bracketed formatting commands. The two
' passes have to agree exactly, or the cursor walk drifts away from the table that was inserted.
Imports RALVORIA.Asbestos

Partial Module WORD2
	''' <summary>
	''' RUBRIEK is read from index 2 up to 20, so the caller must supply at least 21 elements; WAIT
	''' is passed unchanged to every OUTSTR call.
	''' </summary>
	Sub DeskresearchBronnenTabelWW_Talnetor(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
		Dim strInleiding, strRecords, strTabSpacing As String
		Dim strPage, strPoints, strAlleenRec, strColumn, strColumn2, strResult As String
		Dim strTemp As String
		Dim strBefore, strAfter As String
		Dim ROWS, COLS As Short
		Const FIELDSEP = "#"
		Dim strFont As String = ""
		Dim intPoints As Short
		Dim strRECHTER, strNODE2, strSysAfdSeq, strHoeveelCellen As String
		strInleiding = RUBRIEK(2)
		strRecords = CStr(RUBRIEK(3))
		strPoints = CStr(RUBRIEK(4))
		Dim strMacro As String = RUBRIEK(12)
		strTabSpacing = "0.3 cm"
		' Widths of the label and value columns always add up to 16.3 cm. An empty setting gives
		' 6/10.3, a value outside 1 to 13 gives 4/12.3, and 5 gives "5 cm" and "11.3 cm"; CShort
		' rounds a fractional value to a whole number first.
		If RUBRIEK(14) = "" Then
			strColumn = "6 cm"
			strColumn2 = "10.3 cm"
		Else
			If VALSAFE(RUBRIEK(14)) < 1 Or VALSAFE(RUBRIEK(14)) > 13 Then
				strColumn = "4 cm"
				strColumn2 = "12.3 cm"
			Else
				Dim sngTemp As Short = CShort(VALSAFE(RUBRIEK(14)))
				strColumn = CStr(sngTemp) & " cm"
				strColumn2 = CStr(16.3 - sngTemp) & " cm"
			End If
		End If
		' Font size is 10 points unless RUBRIEK(4) holds a value from 8 to 13.
		If strPoints = "" Then
			intPoints = 10
		Else
			If VALSAFE(strPoints) < 8 Or VALSAFE(strPoints) > 13 Then
				intPoints = 10
			Else
				intPoints = CShort(VALSAFE(strPoints))
			End If
		End If
		' Paragraph spacing before and after comes from RUBRIEK(3) when it is 0 to 9 and is
		' otherwise 1 pt. Trim removes the leading space that Str puts before non-negative
		' numbers.
		If Trim(strRecords) = "" Then
			strBefore = "1"
			strAfter = "1"
		Else
			If VALSAFE(strRecords) < 0 Or VALSAFE(strRecords) > 9 Then
				strBefore = "1"
				strAfter = "1"
			Else
				strBefore = Trim(Str(VALSAFE(strRecords)))
				strAfter = Trim(Str(VALSAFE(strRecords)))
			End If
		End If
		' Each character of RUBRIEK(5) switches one section on or off. Mid returns "" past the end
		' of a short string, so positions 1 to 4 then count as on (only "0" switches them off),
		' while positions 5, 7 and 8 need an explicit non-"0" character; strPoints is reused here
		' for position 3.
		strPage = Mid(RUBRIEK(5), 1, 1)
		strAlleenRec = Mid(RUBRIEK(5), 2, 1)
		strPoints = Mid(RUBRIEK(5), 3, 1)
		strResult = Mid(RUBRIEK(5), 4, 1)
		strRECHTER = Mid(RUBRIEK(5), 5, 1)
		strNODE2 = Mid(RUBRIEK(5), 6, 1)
		strSysAfdSeq = Mid(RUBRIEK(5), 7, 1)
		strHoeveelCellen = Mid(RUBRIEK(5), 8, 1)
		Dim strFilterAct As String = ""
		' The "#"-separated type lists are turned into the form "|a|b|" so that InStr on "|type|"
		' matches whole entries only and not parts of longer types.
		If RUBRIEK(6) <> "" Then
			strFilterAct = Replace(RUBRIEK(6), FIELDSEP, "|")
			If Right(strFilterAct, 1) <> "|" Then strFilterAct = strFilterAct & "|"
			If Left(strFilterAct, 1) <> "|" Then strFilterAct = "|" & strFilterAct
		End If
		Dim strFilterType As String = ""
		If RUBRIEK(7) <> "" Then
			strFilterType = Replace(RUBRIEK(7), FIELDSEP, "|")
			If Right(strFilterType, 1) <> "|" Then strFilterType = strFilterType & "|"
			If Left(strFilterType, 1) <> "|" Then strFilterType = "|" & strFilterType
		End If
		COLS = 0
		' The first pass counts table rows: one title row per record, one row per enabled section,
		' and one empty separator row before every record except the first. For example, two
		' records with only section 1 enabled give 2 + 3 = 5 rows.
		For intTeller As Short = 1 To giNrDeskresearchRecords
			Dim bFlagOK As Boolean = True
			Dim strTempAct As String = GetField(gsDeskresearchRecords(intTeller), CStr(6))
			Dim strTempType As String = GetField(gsDeskresearchRecords(intTeller), CStr(8))
			' A record needs field 6 = "1". If its type (field 8) is non-empty, it must appear in
			' the RUBRIEK(6) list when that list is set, and it must not appear in the RUBRIEK(7)
			' list.
			If strTempAct <> "1" Then bFlagOK = False
			If strFilterAct <> "" Then
				If strTempType <> "" Then
					If InStr(strFilterAct, "|" & strTempType & "|") = 0 Then
						bFlagOK = False
					End If
				End If
			End If
			If strFilterType <> "" Then
				If strTempType <> "" Then
					If InStr(strFilterType, "|" & strTempType & "|") > 0 Then
						bFlagOK = False
					End If
				End If
			End If
			If bFlagOK = True Then
				If COLS > 0 Then COLS = CShort(COLS + 1)
				COLS = CShort(COLS + 1)
				If strPage <> "0" Then
					COLS = CShort(COLS + 1)
				End If
				If strRECHTER <> "" And strRECHTER <> "0" Then
					COLS = CShort(COLS + 1)
				End If
				If strSysAfdSeq <> "" And strSysAfdSeq <> "0" Then
					COLS = CShort(COLS + 1)
				End If
				If strHoeveelCellen <> "" And strHoeveelCellen <> "0" Then
					COLS = CShort(COLS + 1)
				End If
				If strAlleenRec <> "0" Then
					COLS = CShort(COLS + 1)
				End If
				If strPoints <> "0" Then
					COLS = CShort(COLS + 1)
				End If
				If strResult <> "0" Then
					COLS = CShort(COLS + 1)
				End If
			End If
		Next intTeller
		' With no matching record (0 rows), or a single record with every section off (1 row), no
		' table is made and only the optional RUBRIEK(8) text is written.
		If COLS <= 1 Then
			If Trim(RUBRIEK(8)) <> "" Then
				OUTSTR(Trim(RUBRIEK(8)), WAIT)
				OUTSTR("~", WAIT)
			End If
			Exit Sub
		End If
		If Trim(strInleiding) <> "" Then
			PlaatsInleidingNietvantoepassingZinWW(strInleiding, "", WAIT)
		End If
		ROWS = 2
		' ROWS holds the column count (2) and COLS the counted row count.
		LKE("[TableInsertTable .NumColumns=" & Str(ROWS) & ", .NumRows=" & Str(COLS) & "]")
		LKE("[TableSelectTable]")
		If strFont <> "" Then
			LKE("[FormatFont .Points=""" & Str(intPoints) & """, .Font=""" & strFont & """]")
		Else
			LKE("[FormatFont .Points=""" & Str(intPoints) & """]")
		End If
		LKE("[FormatParagraph .Before=""" & strBefore & " pt"", .After=""" & strAfter & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
		LKE("[TableRowHeight .AllowRowSplit = 0]")
		LKE("[FormatParagraph .KeepWithNext=1]")
		' Border style 2 draws inner lines only, 3 draws inner and outer lines, and any other
		' value adds no borders here.
		If RUBRIEK(11) = "2" Then
			LKE("[BorderInside 1]")
		ElseIf RUBRIEK(11) = "3" Then
			LKE("[BorderOutside 1]")
			LKE("[BorderInside 1]")
		End If
		OUTSTR("%{HOME}", WAIT)
		Dim COL As Short = 1
		' This filter must stay identical to the counting loop above, because every DoTab assumes
		' the row count computed there.
		For intTeller As Short = 1 To giNrDeskresearchRecords
			Dim bFlagOK As Boolean = True
			Dim strTempAct As String = GetField(gsDeskresearchRecords(intTeller), CStr(6))
			Dim strTempType As String = GetField(gsDeskresearchRecords(intTeller), CStr(8))
			If strTempAct <> "1" Then bFlagOK = False
			If strFilterAct <> "" Then
				If strTempType <> "" Then
					If InStr(strFilterAct, "|" & strTempType & "|") = 0 Then
						bFlagOK = False
					End If
				End If
			End If
			If strFilterType <> "" Then
				If strTempType <> "" Then
					If InStr(strFilterType, "|" & strTempType & "|") > 0 Then
						bFlagOK = False
					End If
				End If
			End If
			If bFlagOK = True Then
				' From the previous record's last value cell, three tabs cross the empty separator
				' row (two cells) and land in the next title cell.
				If COL > 1 Then
					DoTab() 'Volgende Cell 
					DoTab()
					DoTab()
				End If
				' Widths are set only while the cursor is in the first record's row, once for each
				' column.
				If COL = 1 Then
					LKE("[TableColumnWidth .ColumnWidth=""" & strColumn & """, .SpaceBetweenCols=""" & strTabSpacing & """]")
				End If
				If Trim(RUBRIEK(9)) <> "" Then
					strTemp = Trim(RUBRIEK(9))
					' Only the first [TELLER] is replaced, matched case-insensitively, by the
					' two-digit record number between ^b markers. For example, "Bron [TELLER]:"
					' for the third record becomes "Bron ^b03^b :".
					If InStr(UCase(strTemp), "[TELLER]") > 0 Then
						strTemp = Trim(Trim(Left(strTemp, InStr(UCase(strTemp), "[TELLER]") - 1)) & " ^b" & Format(COL, "00") & "^b " & Mid(strTemp, InStr(UCase(strTemp), "[TELLER]") + 8))
					End If
				Else
					strTemp = "Titel"
				End If
				If strNODE2 = "2" And CStr(GetField(gsDeskresearchRecords(intTeller), CStr(12))) <> "" Then
					strTemp = strTemp & " " & CStr(GetField(gsDeskresearchRecords(intTeller), CStr(12)))
				End If
				' When the include filter lists type "1", field 4 replaces the whole title built
				' above.
				If strFilterAct.IndexOf("|1|") > -1 Then
					strTemp = CStr(GetField(gsDeskresearchRecords(intTeller), CStr(4)))
				End If
				OUTSTR(strTemp, WAIT)
				DoTab() 'Volgende Cell 
				If COL = 1 Then
					LKE("[TableColumnWidth .ColumnWidth=""" & strColumn2 & """, .SpaceBetweenCols=""" & strTabSpacing & """]")
				End If
				strTemp = CStr(GetField(gsDeskresearchRecords(intTeller), CStr(2)))
				' Field 16 is appended with its first letter lower-cased, so "Rapport" and
				' "Gemeente" give "Rapport, gemeente".
				If CStr(GetField(gsDeskresearchRecords(intTeller), CStr(16))) <> "" Then
					strTemp = strTemp & ", " & CStr(GetField(gsDeskresearchRecords(intTeller), CStr(16))).Substring(0, 1).ToLower & CStr(GetField(gsDeskresearchRecords(intTeller), CStr(16))).Substring(1)
				End If
				OUTSTR(strTemp, WAIT)
				If strSysAfdSeq <> "0" And strSysAfdSeq <> "" Then
					DoTab() 'Volgende cell
					If Trim(RUBRIEK(19)) <> "" Then
						OUTSTR(Trim(RUBRIEK(19)), WAIT)
					Else
						OUTSTR("Uitgever/herkomst en documentnr.", WAIT)
					End If
					DoTab() 'Volgende cell
					strTemp = CStr(GetField(gsDeskresearchRecords(intTeller), CStr(14)))
					OUTSTR(strTemp, WAIT)
				End If
				If strPage <> "0" Then
					DoTab() 'Volgende Cell 
					If Trim(RUBRIEK(10)) <> "" Then
						OUTSTR(Trim(RUBRIEK(10)), WAIT)
					Else
						OUTSTR("Informatie", WAIT)
					End If
					DoTab() 'Volgende Cell 
					strTemp = CStr(GetField(gsDeskresearchRecords(intTeller), CStr(3)))
					If strTemp <> "" Then
						' Only the text up to the first space is kept and passed to
						' VALDATESMETCOMMA, which fills strDate; the result is trimmed.
						If InStr(strTemp, " ") > 0 Then
							strTemp = Left(strTemp, InStr(strTemp, " "))
						End If
						Dim strDate As String = strTemp
						VALDATESMETCOMMA(strTemp, strDate, False)
						strTemp = Trim(strDate)
					End If
					' Section value "2" prefixes field 11 and a comma to the converted field 3
					' text.
					If strPage = "2" And CStr(GetField(gsDeskresearchRecords(intTeller), CStr(11))) <> "" Then
						strTemp = CStr(GetField(gsDeskresearchRecords(intTeller), CStr(11))) & ", " & strTemp
					End If
					OUTSTR(strTemp, WAIT)
				End If
				If strRECHTER <> "0" And strRECHTER <> "" Then
					DoTab() 'Volgende Cell 
					If Trim(RUBRIEK(15)) <> "" Then
						OUTSTR(Trim(RUBRIEK(15)), WAIT)
					Else
						OUTSTR("Telefoonnummer", WAIT)
					End If
					DoTab() 'Volgende Cell 
					strTemp = CStr(GetField(gsDeskresearchRecords(intTeller), CStr(13)))
					OUTSTR(strTemp, WAIT)
				End If
				If strAlleenRec <> "0" Then
					DoTab()
					If Trim(RUBRIEK(16)) <> "" Then
						OUTSTR(Trim(RUBRIEK(16)), WAIT)
					Else
						OUTSTR("Soort overleg", WAIT)
					End If
					DoTab()
					strTemp = CStr(GetField(gsDeskresearchRecords(intTeller), CStr(4)))
					OUTSTR(strTemp, WAIT)
				End If
				If strPoints <> "0" Then
					DoTab() 'Volgende cell
					If Trim(RUBRIEK(17)) <> "" Then
						OUTSTR(Trim(RUBRIEK(17)), WAIT)
					Else
						OUTSTR("Document", WAIT)
					End If
					DoTab() 'Volgende cell
					strTemp = CStr(GetField(gsDeskresearchRecords(intTeller), CStr(5)))
					OUTSTR(strTemp, WAIT)
				End If
				If strHoeveelCellen <> "0" And strHoeveelCellen <> "" Then
					DoTab() 'Volgende cell
					If Trim(RUBRIEK(20)) <> "" Then
						OUTSTR(Trim(RUBRIEK(20)), WAIT)
					Else
						OUTSTR("Locatie inzage stukken", WAIT)
					End If
					DoTab() 'Volgende cell
					strTemp = CStr(GetField(gsDeskresearchRecords(intTeller), CStr(11)))
					OUTSTR(strTemp, WAIT)
				End If
				If strResult <> "0" Then
					DoTab() 'Volgende Cell 
					If Trim(RUBRIEK(18)) <> "" Then
						OUTSTR(Trim(RUBRIEK(18)), WAIT)
					Else
						OUTSTR("Resultaat en opmerkingen", WAIT)
					End If
					DoTab() 'Volgende Cell 
					strTemp = CStr(GetField(gsDeskresearchRecords(intTeller), CStr(7)))
					' Each "##" inside field 7 is replaced with "+~" before the text is written.
					strTemp = Replace(strTemp, "##", "+~")
					OUTSTR(strTemp, WAIT)
				End If
				COL = CShort(COL + 1)
			End If
		Next intTeller
		' After the last cell the cursor is in the final row, which gets a bottom border and drops
		' keep-with-next so the table does not stay bound to the text that follows.
		LKE("[TableSelectRow]")
		LKE("[BorderBottom 1]")
		LKE("[FormatParagraph .KeepWithNext=0]")
		' The optional RUBRIEK(12) macro runs before the cursor jumps to the end of the document
		' and the style is reset to Normal.
		If strMacro <> "" Then LKE("[ToolsMacro .Name=""" & strMacro & """, .Run]")
		LKE("[EndOfDocument]")
		LKE("[Style ""Normal""]")
	End Sub
End Module
