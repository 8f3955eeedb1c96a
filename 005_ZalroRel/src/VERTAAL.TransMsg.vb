' Turns a numeric message code and up to three text pieces into a message text, a MsgBoxStyle
' value and a caption in the language set by TAALOPER ("NL" or "UK"), then passes all three to
' SetgsMessage. Codes of 100 and above are handed to TRANSMSG2, TRANSMSG3 or TRANSMSG4 according
' to their hundreds band, and the result those return is passed on unchanged. Codes 1 to 99 are
' resolved in one long ElseIf chain in which each code has a Dutch arm and an English arm. Every
' path through TRANSMSG ends in exactly one SetgsMessage call.
Imports RALVORIA.General
Imports RALVORIA.Asbestos
Imports VB = Microsoft.VisualBasic

Partial Module VERTAAL

	''' <summary>
	''' NMSG selects the message. MSGP1 to MSGP3 are text pieces spliced into the few messages that
	''' need them; in the chain below these are codes 3, 7, 22, 54, 55, 59, 81 and 82. They are also
	''' passed on to the helpers for codes 100 and up. All four are declared ByRef, but TRANSMSG's
	''' own code never assigns to any of them, so it only reads the caller's variables.
	''' </summary>
	Public Sub TRANSMSG(ByRef NMSG As Integer,
						ByRef MSGP1 As String,
						ByRef MSGP2 As String,
						ByRef MSGP3 As String)

		' result gathers the three values for SetgsMessage: the text, the MsgBoxStyle combination
		' in MessageType and the caption in Header. It is built up step by step and read once per
		' path, at one of the two SetgsMessage calls.
		Dim result As ResultMessage
		' Scratch string used only by codes 58 and 59, which assemble a long text in several
		' appends before copying it into result.MessageText.
		Dim j As String

		' The fields are reset first so that a code the chain does not match still yields a
		' defined result: an empty text, the default caption and a plain OK box.
		result.MessageText = ""
		result.Header = ""
		' OkOnly is 0, a single OK button with no icon. Branches that set only a text rely on this
		' default.
		result.MessageType = MsgBoxStyle.OkOnly

		' The caption defaults to a neutral heading in the chosen language. Error and warning
		' branches overwrite it, while informational ones keep it. If TAALOPER is neither "NL" nor
		' "UK" the caption stays empty. Every arm of the chain below is guarded by the same two
		' tests with no Else, so in that case the text also stays empty.
		If TAALOPER = "NL" Then
			result.Header = "Mededeling"
		ElseIf TAALOPER = "UK" Then
			result.Header = "Message"
		End If

		' Codes are routed by hundreds band, tested from the highest bound down: 305 goes to
		' TRANSMSG4, 250 to TRANSMSG3, and 100 or 199 to TRANSMSG2. The order matters, because
		' testing >= 100 first would also catch 250 and 305 and send them to TRANSMSG2. There is
		' no upper bound, so 950 also goes to TRANSMSG4.
		If NMSG >= 300 Then
			' The helper's return value replaces result as a whole. The default caption set just
			' above is therefore not kept unless the helper supplies one itself.
			result = TRANSMSG4(NMSG, MSGP1, MSGP2, MSGP3)
		ElseIf NMSG >= 200 Then
			result = TRANSMSG3(NMSG, MSGP1, MSGP2, MSGP3)
		ElseIf NMSG >= 100 Then
			result = TRANSMSG2(NMSG, MSGP1, MSGP2, MSGP3)
		End If

		' A second test on the same bound lets the three helper bands share one SetgsMessage call
		' and one early exit. Codes below 100, including 0 and negative values, skip this block
		' and fall into the chain below.
		If NMSG >= 100 Then
			' Arguments go in the order text, style, caption, the same order as the final call at
			' the end of the method.
			SetgsMessage(result.MessageText, result.MessageType, result.Header)
			Exit Sub
		End If

		' Each code from 1 to 99 has its own ElseIf arm. Within an arm, the "NL" and "UK" branches
		' set MessageType in the same way. A code with no arm here, such as 0 or -1, changes
		' nothing, so SetgsMessage is still called with an empty text.
		If NMSG = 1 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Organische stofpercentage moet een percentage zijn."
				' Adding Exclamation (48) to OkOnly (0) gives 48, an OK button with the
				' exclamation icon. This style, with the caption "Fout" in Dutch or "Error" in
				' English, is the standard form for rejected input throughout the chain.
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Percentage organic matter must be a percentage."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 2 Then
			' Codes 2 and 5 differ only in whether a blank clay value is acceptable. Codes 4 and 1
			' make the same split for organic matter, so the caller picks the code that matches
			' the field's rule.
			If TAALOPER = "NL" Then
				result.MessageText = "Lutumpercentage moet of blanco of een percentage zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Percentage clay must be blank or a percentage."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 3 Then
			If TAALOPER = "NL" Then
				' Code 3 splices in all three parameters in order: the maximum count, the clay
				' percentage and the organic matter percentage. With MSGP1 = "10", MSGP2 = "25"
				' and MSGP3 = "3", the English text reads "More than the maximum of 10 composite
				' samples for Clay= 25% / Organic Matter= 3%". No style or caption is set, so
				' OkOnly and the default caption are kept.
				result.MessageText = "Meer dan maximum van " & MSGP1 & " (meng)monsters voor Lutum=" & MSGP2 & "% / Organische stof= " & MSGP3 & "%"
			ElseIf TAALOPER = "UK" Then
				' Parameters are inserted exactly as given, with no trimming or number formatting.
				' An empty MSGP2 would leave "Clay= %" in the text.
				result.MessageText = "More than the maximum of " & MSGP1 & " composite samples for Clay= " & MSGP2 & "% / Organic Matter= " & MSGP3 & "%"
			End If
		ElseIf NMSG = 4 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Organische stofpercentage moet of blanco of een percentage zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Percentage organic matter must be blank or a percentage."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 5 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Lutumpercentage moet een percentage zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Clay percentage must be a percentage."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 6 Then
			' Code 6 carries no parameter, so the text is the same whichever item turned out to be
			' a duplicate.
			If TAALOPER = "NL" Then
				result.MessageText = "Bestaat al"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Already exists"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 7 Then
			If TAALOPER = "NL" Then
				' With MSGP1 = "5", code 7 yields "Maximum aantal (5) al bereikt" or "Maximum
				' number (5) already reached". Like codes 8 and 10, it sets only the text and
				' keeps OkOnly and the default caption.
				result.MessageText = "Maximum aantal (" & MSGP1 & ") al bereikt"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Maximum number (" & MSGP1 & ") already reached"
			End If
		ElseIf NMSG = 8 Then
			' Code 8 is informational: it sets only the text, so the neutral caption and plain OK
			' box are kept.
			If TAALOPER = "NL" Then
				result.MessageText = "Lijst is leeg"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "List is empty"
			End If
		ElseIf NMSG = 9 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Naam en titel moeten ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Name and title must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 10 Then
			If TAALOPER = "NL" Then
				' Code 10 reports a rejected value but sets no icon or caption, unlike the similar
				' blank-or-number check in code 73. It therefore keeps the neutral defaults.
				result.MessageText = "Telefoon toestel moet of blanco of een nummer zijn."
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Telephone extension must be blank or a number."
			End If
		ElseIf NMSG = 11 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Bedrijfsnaam moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Company name must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 12 Then
			' Codes 12 to 14 cover the P.O. box fields. Code 12 applies when the box is not a
			' number while its postal code is filled in. Code 13 applies to a non-numeric box on
			' its own. Code 14 applies when the box is given without postal code and town.
			If TAALOPER = "NL" Then
				result.MessageText = "Postbus moet nummer zijn als postbus postcode ingevuld is."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "P.O. Box must be a number if its Postal Code has been supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 13 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Postbus moet nummer zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "P.O. Box must be a number."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 14 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Postbus postcode en plaats moeten ingevuld worden als postbus ingevuld is."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "P.O. Box Postal Code and Town/City must be supplied if the P.O. Box is given."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 15 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Straatnaam moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Street name must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 16 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Postcode en plaats moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Postal Code and Town/City must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 17 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Telefoon moet telefoonnummer zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Telephone must be a telephone number."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 18 Then
			' Codes 18 and 19 differ only in whether a blank fax number is acceptable, mirroring
			' the pairs 1/4 and 5/2.
			If TAALOPER = "NL" Then
				result.MessageText = "Faxnummer moet telefoon nummer zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Fax number must be a telephone number."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 19 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Faxnummer moet telefoon nummer of blanco zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Fax number must be a telephone number or blank."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 20 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Aantal blanco pagina's moet of blanco of >0 zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Number of blank pages must be blank or >0."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 21 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Bestand naam moet of blanco of een bestaande bestand zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "File name must be blank or an existing file."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 22 Then
			If TAALOPER = "NL" Then
				' Code 22 takes the location in MSGP1 and the composite sample in MSGP2. For MSGP1
				' = "A" and MSGP2 = "M1", the English text reads "Location A for composite sample
				' M1 is not known - composite sample not registered". Style and caption stay at
				' their defaults.
				result.MessageText = "Locatie " & MSGP1 & " voor mengmonster " & MSGP2 & " is niet bekend - mengmonster niet geregistreerd"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Location " & MSGP1 & " for composite sample " & MSGP2 & " is not known - composite sample not registered"
			End If
		ElseIf NMSG = 23 Then
			If TAALOPER = "NL" Then
				' The literal pieces joined with & form one long string, and each piece before a
				' join ends with a space so words do not run together. Code 23 keeps the
				' exclamation style but uses the caption "Waarschuwing" or "Warning" rather than
				' "Fout" or "Error".
				result.MessageText = "Let op! Zorg dat alle boringen en/of peilbuizen juist gedefinieerd zijn voordat u " & "monster nummering, zintuiglijke afwijkingen en grondwaterstanden vastlegd. " & "Als u later dit aantal alsnog veranderd dan worden alle tot dusver ingetypte zintuiglijke afwijkingen en grondwaterstanden gewist."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Waarschuwing"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Caution! Ensure that all bore-holes and/or sampling tubes are correctly " & "defined before you modify sample numbering, sensory observations and ground " & "water levels. If you change this number later then all previously typed " & "sensory observations and ground water levels will be deleted."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Warning"
			End If
		ElseIf NMSG = 24 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Zuurgraad moet één, twee of drie nummers gescheiden door ';' zijn of 'n.b.'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Acidity must be a number or 'n.b.'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 25 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Geleidbaarheid moet één, twee of drie nummers gescheiden door ';' zijn of 'n.b.'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Conductivity must be one, two or three numbers seperated by ';' or 'n.b.'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 26 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Grondwaterstand moet een nummer zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Ground water level must be a number."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 27 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Filterstelling moet 'nn-nn' zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Filter setting must be 'nn-nn'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 28 Then
			' Codes 28 and 29 report a single invalid date. Code 30 reports two dates that are
			' each valid but in the wrong order, with sampling before drilling.
			If TAALOPER = "NL" Then
				result.MessageText = "Plaatsingsdatum ongeldig"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Drilling date is invalid"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 29 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Bemonsteringsdatum ongeldig"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Sampling date is invalid"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 30 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Bemonsteringsdatum valt voor plaatsingsdatum (!!!)"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Sampling date falls before drilling date (!!!)"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 31 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Temperatuur moet één, twee of drie nummers gescheiden door ';' zijn of 'n.b.'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Temperature must be a number or 'n.b.'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 32 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Blanco niet toegestaan"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Blank not allowed"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 33 Then
			' Codes 33 and 34 both concern a depth range. Code 33 applies when the text is not in
			' the range form, and code 34 applies when either depth is 1000 or more.
			If TAALOPER = "NL" Then
				result.MessageText = "Traject moet 'nnn-nnn' zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Range must be 'nnn-nnn'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 34 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Beide dieptes moeten <1000 zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Both depths must be <1000."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 35 Then
			' Code 35 names ranges as the item whose limit is reached. Code 47 is the same limit
			' message with no item named, and code 7 also quotes the limit itself from MSGP1.
			If TAALOPER = "NL" Then
				result.MessageText = "Maximum aantaal trajecten al aanwezig"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Maximum number of ranges already present"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 36 Then
			' Codes 36, 37 and 69 share the standard error form and differ only in the action that
			' had nothing to act on: selecting, deleting or changing.
			If TAALOPER = "NL" Then
				result.MessageText = "Niets geselecteerd"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Nothing selected"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 37 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Niets te wissen"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Nothing to delete"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 38 Then
			' Codes 38 and 39 concern files of the 'TNO' kind. Codes 45 and 46 are the general
			' counterparts for other files.
			If TAALOPER = "NL" Then
				result.MessageText = "Geen TNO bestanden aanwezig"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "No 'TNO' files found"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 39 Then
			If TAALOPER = "NL" Then
				result.MessageText = "TNO bestand naam ongeldig"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "'TNO' file name invalid"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 40 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Geen bestand geselecteerd"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "No file selected"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 41 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Ongeldige bestandnaam"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Invalid file name"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 42 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Bodemsamenstelling veld niet geldig."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Invalid soil composition field."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 43 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Onttrekking moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Volume of extraction must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 44 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Onttrekkingsdiepte moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Extraction depth must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 45 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Geen informatie-bestanden aanwezig"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "No files found"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 46 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Bestandsnaam ongeldig"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "File name invalid"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 47 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Maximum aantal al aanwezig"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Maximum number already present"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 48 Then
			' Code 48 sets only the text, so it keeps OkOnly and the default caption even though
			' it rejects a choice.
			If TAALOPER = "NL" Then
				result.MessageText = "Root directory niet toegestaan als Project Directory"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Root directory not allowed as Project Directory"
			End If
		ElseIf NMSG = 49 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Niet beschikbaar"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Not available"
			End If
		ElseIf NMSG = 50 Then
			' Codes 50 to 53 form two pairs, one for the analytical results file and one for the
			' drilling data file. The even code applies when no file is specified, and the odd
			' code applies when the file cannot be opened.
			If TAALOPER = "NL" Then
				result.MessageText = "Bestand met analyseresultaten moet aangegeven worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "File with analytical results must be specified."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 51 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Bestand met analyseresultaten kan niet geopend worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "File with analytical results cannot be opened."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 52 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Bestand voor boorstaten moet aangegeven worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "File with drilling data must be specified."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 53 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Bestand voor boorstaten kan niet geopend worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "File with drilling data cannot be opened."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 54 Then
			If TAALOPER = "NL" Then
				' Code 54 starts the text with MSGP1, the name found in both lists. With MSGP1 =
				' "B3", the English text begins "B3 appears in the composite sample list".
				result.MessageText = MSGP1 & " komt voor in zowel de mengmonster lijst als de grondmonster/peilbuis lijst"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = MSGP1 & " appears in the composite sample list as well as the bore-hole/sampling tube list"
			End If
		ElseIf NMSG = 55 Then
			If TAALOPER = "NL" Then
				' Code 55 puts the maximum from MSGP1 into the text and, like code 54, leaves
				' style and caption at their defaults.
				result.MessageText = "Meer dan maximum van " & MSGP1 & " peilbuizen"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "More that the maximum of " & MSGP1 & " peilbuizen"
			End If
		ElseIf NMSG = 56 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Conclusies en aanbevelingen moeten ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Conclusions and recommendations must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 57 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Standaardconclusies en aanbevelingen moeten aangegeven worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Standard conclusions and recommendations must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 58 Then
			If TAALOPER = "NL" Then
				' Code 58 builds its text in four appends to j, with trailing spaces on each piece
				' to keep the words apart. It sets the exclamation style but no caption, so the
				' default "Mededeling" or "Message" heading is kept.
				j = "Printer kan niet gebruikt worden "
				j = j & "- selecteer s.v.p. in het Configuratie Scherm (Control "
				j = j & "Panel) een printer die gekoppeld is aan een 'LPT' of "
				j = j & "'COM' poort."
				result.MessageText = j
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
			ElseIf TAALOPER = "UK" Then
				j = "Printer cannot be used "
				j = j & "- please select a printer that is coupled wuth an "
				j = j & "'LPT' or 'COM' port by using the Windows Control Panel."
				result.MessageText = j
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
			End If
		ElseIf NMSG = 59 Then
			If TAALOPER = "NL" Then
				' Code 59 wraps the printer name from MSGP1 in single quotes. MSGP1 = "P1" gives
				' "Printer 'P1' is not currently supported - please manually put printer in the
				' mode to accept 80 character lines." As with code 58, only the style is changed.
				j = "Printer '" & MSGP1 & "' is nog niet ondersteund"
				j = j & " - s.v.p. met de hand de printer in 80 karakter mode zetten."
				result.MessageText = j
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
			ElseIf TAALOPER = "UK" Then
				j = "Printer '" & MSGP1 & "' is not currently supported"
				j = j & " - please manually put printer in the "
				j = j & "mode to accept 80 character lines."
				result.MessageText = j
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
			End If
		ElseIf NMSG = 60 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Bestand kan niet geopend worden."
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "File cannot be opened"
			End If
		ElseIf NMSG = 61 Then
			' Codes 61 to 63 are the only codes in this chain that use OkCancel. 48 + 1 = 49 gives
			' an exclamation icon with OK and Cancel buttons, shown under a warning caption. The
			' three codes differ only in the program named in the text.
			If TAALOPER = "NL" Then
				result.MessageText = "Geldigheid bestand t.o.v. tekstverwerker kan niet bevestigd worden"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkCancel
				result.Header = "Waarschuwing"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The validity of this file w.r.t. the word processor cannot be verified"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkCancel
				result.Header = "Warning"
			End If
		ElseIf NMSG = 62 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Geldigheid bestand t.o.v. EXCEL kan niet bevestigd worden"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkCancel
				result.Header = "Waarschuwing"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The validity of this file w.r.t. EXCEL cannot be verified"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkCancel
				result.Header = "Warning"
			End If
		ElseIf NMSG = 63 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Geldigheid bestand t.o.v. QUATTRO kan niet bevestigd worden"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkCancel
				result.Header = "Waarschuwing"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The validity of this file w.r.t. QUATTRO cannot be verified"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkCancel
				result.Header = "Warning"
			End If
		ElseIf NMSG = 64 Then
			If TAALOPER = "NL" Then
				' Code 64 is a plain prompt that sets only the text, with OkOnly and the default
				' caption.
				result.MessageText = "Klik eerst op een locatie"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Please click on a location first"
			End If
		ElseIf NMSG = 65 Then
			' Codes 65 and 72 both concern a depth range. Code 65 also accepts a blank value,
			' while code 72 requires the range.
			If TAALOPER = "NL" Then
				result.MessageText = "Dieptespan moet of blanco of 'nn-nn' zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Depth range must be blank or 'nnn-nnn'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 66 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Samenstelling moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Composition must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 67 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Moet nummer<100 zijn"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Must be a number <100"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 68 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Dit is een monster of peilbuis naam"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "This is the name of a bore-hole or sampling tube"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 69 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Niets te veranderen"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Nothing to change"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 70 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Laboratoriumnaam noet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Name of the laboratormust be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 71 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Locatie moet geselecteerd worden"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Location must be selected"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 72 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Dieptespan moet 'nn-nn' zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Depth range must be 'nnn-nnn'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 73 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Prijs moet of blanco of een nummer zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Price must be blank or a number."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 74 Then
			' Codes 74, 76 and 77 cover the pairing of pollutants with an activity/location
			' description. Code 74 applies when no pollutant is selected. Code 76 applies when
			' pollutants are selected without a description, and code 77 when a description is
			' given without pollutants.
			If TAALOPER = "NL" Then
				result.MessageText = "Minstens één verontreinigende stof moet geselecteerd worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "At least one pollutant must be selected."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 75 Then
			If TAALOPER = "NL" Then
				' The VB alias from the Imports gives access to vbNewLine. Two of them put an
				' empty line between the requirement and the instruction in the Dutch text. The
				' English text for code 75 is one sentence with no breaks.
				result.MessageText = "Omschrijving voor deellocatie moet ingevuld zijn." &
									 VB.Constants.vbNewLine & VB.Constants.vbNewLine &
									 "Vul het veld in en probeer opnieuw."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The description of the activity/location must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 76 Then
			If TAALOPER = "NL" Then
				' With both operands of type String, + joins them exactly as & does. The trailing
				' space in the first piece separates the two parts of the sentence.
				result.MessageText = "Omschrijving activiteit/locatie moet ingevuld worden als " +
									 "één of meer verontreinigende stoffen geselecteerd zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The description of the activity/location must be supplied " +
									 "if one or more pollutants are selected."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 77 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Één of meer verontreinigende stoffen " +
									 "moeten geselecteerd worden als omschrijving activiteit/locatie ingevuld is."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "One or more pollutants must be selected " +
									 "if the description of the activity/location is given."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 78 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Aantal boringen < Aantal boringen tot 200 cm-mv'."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Total number of drill holes < Number to 200 cm deep."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 79 Then
			If TAALOPER = "NL" Then
				' Str(265S) turns the Short 265 into " 265", with a leading space reserved for the
				' sign of a non-negative number, and Trim strips that space. The text therefore
				' reads "...toegestane aantal 265." followed by an empty line and the instruction.
				' The English branch of code 79 carries no number.
				result.MessageText = "Er zijn in totaal meer boringen en peilbuizen voorzien dan het toegestane aantal " & Trim(Str(265S)) & "." & VB.Constants.vbNewLine & VB.Constants.vbNewLine & "Pas dit aan en probeer opnieuw."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Too many samples."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 80 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Moet nummer zonder teken zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Must be an unsigned number."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 81 Then
			If TAALOPER = "NL" Then
				' Code 81 wraps the item from MSGP1 in single quotes: MSGP1 = "X" gives "'X' may
				' not be deleted".
				result.MessageText = "'" & MSGP1 & "' mag niet gewist worden"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "'" & MSGP1 & "' may not be deleted"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 82 Then
			If TAALOPER = "NL" Then
				' Code 82 starts with the name in MSGP1 and, because it sets only the text, keeps
				' OkOnly and the default caption.
				result.MessageText = MSGP1 & " kan niet gelezen worden"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = MSGP1 & " cannot re read"
			End If
		ElseIf NMSG = 83 Then
			' Codes 83 to 85 cover the address fields, where street name with house number, town
			' and municipality are each required.
			If TAALOPER = "NL" Then
				result.MessageText = "Straatnaam en nummer moeten ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "House number and street name must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 84 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Plaatsnaam moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Town/city must be specified."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 85 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Gemeente moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Parish must be specified."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 86 Then
			' Codes 86 to 88 cover the contact person's title, initials and surname, each required
			' and each reported in the standard error form.
			If TAALOPER = "NL" Then
				result.MessageText = "Titel contactpersoon moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The title of the contact person must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 87 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Voorletter(s) contactpersoon moet(en) ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The initial letters of the contact person must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 88 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Achternaam contactpersoon moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The surname of the contact person must be specified."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 89 Then
			' Codes 89 and 90 cover the client's postal address and the client's postal code with
			' town.
			If TAALOPER = "NL" Then
				result.MessageText = "Postadres klant moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = " The postal address of the customer must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 90 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Postcode en plaatsnaam klant moeten ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The postal code and name of the town/city of the client must be supplied."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 91 Then
			If TAALOPER = "NL" Then
				' Codes 91 to 93 set the exclamation style but, like codes 58 and 59, no caption.
				' The neutral default heading is therefore kept alongside the warning icon.
				result.MessageText = "'Word for Windows (Engels)' nog niet ondersteund"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "'Word for Windows (English)' is not yet supported"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
			End If
		ElseIf NMSG = 92 Then
			If TAALOPER = "NL" Then
				result.MessageText = "'Word for Windows (Nederlands)' nog niet ondersteund"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "'Word for Windows (Dutch)' is not yet supported"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
			End If
		ElseIf NMSG = 93 Then
			If TAALOPER = "NL" Then
				result.MessageText = "'WordPerfect for Windows (Engels)' nog niet ondersteund"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "'WordPerfect for Windows (English)' is not yet supported"
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
			End If
		ElseIf NMSG = 94 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Oppervlakte (m2) moet nummer zijn."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Area (m2) must be a number."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 95 Then
			' Code 95 is the required counterpart of code 73, which also accepts a blank price.
			If TAALOPER = "NL" Then
				result.MessageText = "Prijs moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "Price must be given."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 96 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Type onderzoek moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The type of investigation must be specified."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 97 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Aanleiding onderzoek moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The motive for the investigation must be specified."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 98 Then
			' Codes 96 to 99 follow the standard error form. Code 99 is the last code this chain
			' handles, because 100 and above exit before reaching it.
			If TAALOPER = "NL" Then
				result.MessageText = "Tenminste één bron van vooronderzoeksgegevens moet geselecteerd worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "At least one source of preliminary study data must be given."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		ElseIf NMSG = 99 Then
			If TAALOPER = "NL" Then
				result.MessageText = "Omschrijving terrein moet ingevuld worden."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Fout"
			ElseIf TAALOPER = "UK" Then
				result.MessageText = "The description of the site must be provided."
				result.MessageType = CShort(MsgBoxStyle.Exclamation) +
									 MsgBoxStyle.OkOnly
				result.Header = "Error"
			End If
		End If

		' This call is reached by every code below 100, whether matched or not. An unmatched code,
		' or a TAALOPER other than "NL" or "UK", passes an empty text together with whatever
		' caption was set above and the OkOnly style.
		SetgsMessage(result.MessageText, result.MessageType, result.Header)

	End Sub

End Module
