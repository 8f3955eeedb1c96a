' Maps a numeric message code to a fixed report text in Dutch or English, chosen by the
' module-level language setting TAALREPT ("NL" or "UK"). The codes cover substance names, units,
' section headings, table legends, a salutation and a multi-paragraph evaluation notice, and one
' long If/ElseIf chain tests them in turn. Only code 390 reads other state: it builds a greeting
' from the contact title held in gsContTitle. A code with no branch, or a TAALREPT value other
' than NL or UK, gives an empty string, so TAALREPT has to be set before any text is requested.
Partial Module VERTAAL
	''' <summary>
	''' NMSG is passed ByRef but is only read and never assigned, so the caller's variable comes
	''' back unchanged. The result is whatever the single matching branch leaves in MSGTXT.
	''' </summary>
	Function TRANSOUT2(ByRef NMSG As Integer) As String

		' Starts empty, so an unknown code, or a language other than NL and UK, returns "" rather
		' than raising an error.
		Dim MSGTXT = ""
		' Used only by code 530, where a long notice is built up piece by piece before it is
		' copied to MSGTXT.
		Dim MyText = ""

		' The codes are not contiguous (390 is followed by 455, and 600 by 612, for example), so
		' any number in a gap fails every test. Example: NMSG = 400 matches nothing and the
		' function returns "".
		If NMSG = 375 Then
			' Many codes give the same text in both languages, as here. Both branches are still
			' needed, because any other TAALREPT value leaves MSGTXT empty.
			If TAALREPT = "NL" Then
				MSGTXT = "alfa-HCH"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "alfa-HCH"
			End If
		ElseIf NMSG = 376 Then
			If TAALREPT = "NL" Then
				MSGTXT = "beta-HCH"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "beta-HCH"
			End If
		ElseIf NMSG = 377 Then
			If TAALREPT = "NL" Then
				MSGTXT = "gamma-HCH"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "gamma-HCH"
			End If
		ElseIf NMSG = 378 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Carbaryl"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Carbaryl"
			End If
		ElseIf NMSG = 379 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Carbofuran"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Carbofuran"
			End If
		ElseIf NMSG = 380 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Maneb"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Maneb"
			End If
		ElseIf NMSG = 381 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Atrizin"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Atrizin"
			End If
		ElseIf NMSG = 382 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Cyclohexanon"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Cyclohexanon"
			End If
		ElseIf NMSG = 383 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Ftalaten (som)"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Ftalaten (sum)"
			End If
		ElseIf NMSG = 384 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Minerale olie"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Mineral oil"
			End If
		ElseIf NMSG = 385 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Pyridine"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Pyridine"
			End If
		ElseIf NMSG = 386 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Styreen"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Styrene"
			End If
		ElseIf NMSG = 387 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Tetrahydrofuran"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Tetrahydrofuran"
			End If
		ElseIf NMSG = 388 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Tetrahydrothiofeen"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Tetrahydrothiofene"
			End If
		ElseIf NMSG = 389 Then
			If TAALREPT = "NL" Then
				MSGTXT = "t.a.v."
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "attn."
			End If
		ElseIf NMSG = 390 Then
			If TAALREPT = "NL" Then
				' The Dutch salutation depends on the first characters of the trimmed, upper-cased
				' contact title. Trimming first means leading blanks in gsContTitle do not hide
				' the prefix.
				If UCase(Left(Trim(gsContTitle), 3)) = "DE " Then
					' The "DE " test includes the space. A title "de familie" gives "Geachte
					' familie", because Mid from position 4 skips "de ". A word that only starts
					' with those letters, such as "Decaan" ("DEC"), fails here and reaches the
					' Else branch.
					MSGTXT = "Geachte " & Mid(Trim(gsContTitle), 4)
				ElseIf UCase(Left(Trim(gsContTitle), 3)) = "DHR" Then
					' For the honorific prefixes only the fixed greeting is returned, and anything
					' after the prefix is dropped: "dhr." followed by a surname gives just
					' "Geachte heer".
					MSGTXT = "Geachte heer"
				ElseIf UCase(Left(Trim(gsContTitle), 4)) = "MEVR" Then
					MSGTXT = "Geachte mevrouw"
				ElseIf UCase(Left(Trim(gsContTitle), 3)) = "MEJ" Then
					MSGTXT = "Geachte mejuffvrouw"
				Else
					' The fallback keeps the whole trimmed title. An empty title gives "Geachte "
					' with a trailing space, because Left on a short string returns only what is
					' there.
					MSGTXT = "Geachte " & Trim(gsContTitle)
				End If
			ElseIf TAALREPT = "UK" Then
				' "MR." is tested first but cannot capture "Mrs. ...". The first three characters
				' of that title are "MRS", not "MR.", so it reaches the next test and yields "Dear
				' Mrs.".
				If UCase(Left(Trim(gsContTitle), 3)) = "MR." Then
					MSGTXT = "Dear Mr."
				ElseIf UCase(Left(Trim(gsContTitle), 4)) = "MRS." Then
					MSGTXT = "Dear Mrs."
				ElseIf UCase(Left(Trim(gsContTitle), 4)) = "MISS" Then
					MSGTXT = "Dear Miss"
				Else
					' Any other title, such as "Ms" or "Dr. ...", is kept whole after "Dear ".
					MSGTXT = "Dear " & Trim(gsContTitle)
				End If
			End If
		ElseIf NMSG = 455 Then
			If TAALREPT = "NL" Then
				MSGTXT = "is niet-verdacht"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "is not suspect"
			End If
		ElseIf NMSG = 456 Then
			If TAALREPT = "NL" Then
				' The text has no trailing space, so whatever is appended directly after it must
				' bring its own separator.
				MSGTXT = "is verdacht verontreinigd te zijn met"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "is suspected of being polluted with"
			End If
		ElseIf NMSG = 457 Then
			If TAALREPT = "NL" Then
				MSGTXT = "De rest van de locatie"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "The remainder of the location"
			End If
		ElseIf NMSG = 458 Then
			If TAALREPT = "NL" Then
				MSGTXT = "De gehele locatie"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "The whole location"
			End If
		ElseIf NMSG = 459 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Het terreindeel"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "The sublocation"
			End If
		ElseIf NMSG = 517 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Overig terrein"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Rest of location"
			End If
		ElseIf NMSG = 518 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Gehele terrein"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Whole of location"
			End If
		ElseIf NMSG = 521 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Mengmonster"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Comp/sample"
			End If
		ElseIf NMSG = 522 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Organische stof"
			ElseIf TAALREPT = "UK" Then
				' Only the English text has a trailing space here and at code 523. Output built by
				' concatenation therefore differs by one space between the languages.
				MSGTXT = "Organic matter "
			End If
		ElseIf NMSG = 523 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Lutum"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Clay "
			End If
		ElseIf NMSG = 529 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Projectnummer"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Project number"
			End If
		ElseIf NMSG = 530 Then
			If TAALREPT = "NL" Then
				' The notice is built as paragraphs separated by a blank line. Each pair of
				' vbNewLine ends the current line and adds an empty one.
				MyText = "Dit is een evaluatieversie van Asbest "
				MyText = MyText & "Rapportage + Script. "
				MyText = MyText & vbNewLine & vbNewLine
				MyText = MyText & "Deze versie is niet bestemd voor verkoop en mag niet "
				MyText = MyText & "gebruikt worden voor operationele doeleinden. "
				MyText = MyText & vbNewLine & vbNewLine
				MyText = MyText & "Het programma heeft gelimiteerde gebruiksmogelijkheden. "
				MyText = MyText & vbNewLine & vbNewLine
				MyText = MyText & "Neem voor meer informatie contact op met Example Software Ltd. (0000 000000)."
				MyText = MyText & vbNewLine & vbNewLine
				' The closing paragraphs refer to buttons by their quoted captions: 'OK' and
				' 'Afbreken' in Dutch, 'OK' and 'Quit' in English.
				MyText = MyText & "Als u instemt met deze voorwaarden klikt u op 'OK'. "
				MyText = MyText & vbNewLine & vbNewLine
				MyText = MyText & "Als u niet instemt, klikt u op 'Afbreken'. "
			ElseIf TAALREPT = "UK" Then
				MyText = "This is a evaluation version of MiRaS "
				MyText = MyText & "Report + Script. "
				MyText = MyText & vbNewLine & vbNewLine
				MyText = MyText & "This version is not for sale and may not be used for "
				MyText = MyText & "operational purposes. "
				MyText = MyText & vbNewLine & vbNewLine
				MyText = MyText & "The program has a limited period of use. "
				MyText = MyText & vbNewLine & vbNewLine
				MyText = MyText & "If more time is required for an evaluation, please "
				MyText = MyText & "contact Example Software Ltd. for an "
				MyText = MyText & "extension (00 0000 000000). "
				MyText = MyText & vbNewLine & vbNewLine
				MyText = MyText & "If you accept these conditions, please click on 'OK'. "
				MyText = MyText & vbNewLine & vbNewLine
				MyText = MyText & "If you do not agree, please click on 'Quit'. "
			End If
			' This copy sits outside the language test. For any language other than NL or UK,
			' MyText is still "", so code 530 then returns empty like every other code.
			MSGTXT = MyText
		ElseIf NMSG = 531 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Monsternemingsfilter:"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Sampling filter:"
			End If
		ElseIf NMSG = 532 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Grondwaterbemonstering:"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Ground water sampling:"
			End If
		ElseIf NMSG = 533 Then
			If TAALREPT = "NL" Then
				MSGTXT = "pH"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "pH"
			End If
		ElseIf NMSG = 534 Then
			If TAALREPT = "NL" Then
				MSGTXT = "EGV"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "EC"
			End If
		ElseIf NMSG = 535 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Globale grondwaterstand:"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Global ground water level:"
			End If
		ElseIf NMSG = 549 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Verbinding"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Compound"
			End If
		ElseIf NMSG = 550 Then
			If TAALREPT = "NL" Then
				' The µ sign, like ½ and ï further down, is a non-ASCII character. The printed
				' text depends on the source file keeping its encoding when it is edited.
				MSGTXT = "(µg/liter)"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "(µg/litre)"
			End If
		ElseIf NMSG = 551 Then
			If TAALREPT = "NL" Then
				MSGTXT = "(mg/kg.ds)"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "(mg/kg.dm)"
			End If
		ElseIf NMSG = 577 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Sb (antimoon)"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Sb (antimony)"
			End If
		ElseIf NMSG = 578 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Be (beryllium)"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Be (beryllium)"
			End If
		ElseIf NMSG = 579 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Ag (zilver)"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Ag (silver)"
			End If
		ElseIf NMSG = 580 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Dodecylbenzeen"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Dodecylbenzene"
			End If
		ElseIf NMSG = 581 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Aromatische oplosmiddelen"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Aromatic solvents"
			End If
		ElseIf NMSG = 582 Then
			If TAALREPT = "NL" Then
				MSGTXT = "1,1-dichloorethaan"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "1,1-dichlorethane"
			End If
		ElseIf NMSG = 583 Then
			If TAALREPT = "NL" Then
				MSGTXT = "1,1,1-trichloorethaan"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "1,1,1-trichlorethane"
			End If
		ElseIf NMSG = 584 Then
			If TAALREPT = "NL" Then
				MSGTXT = "1,2-dichlooretheen (cis en trans)"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "1,2-dichlorethene (cis and trans)"
			End If
		ElseIf NMSG = 585 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Dioxine"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Dioxine"
			End If
		ElseIf NMSG = 586 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Chloordaan"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Chlordane"
			End If
		ElseIf NMSG = 587 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Heptachloor"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Heptachlorine"
			End If
		ElseIf NMSG = 588 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Heptachloor-epoxide"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Heptachlorine-epoxide"
			End If
		ElseIf NMSG = 589 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Endosulfan"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Endosulphane"
			End If
		ElseIf NMSG = 590 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Organitinverbindingen"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Organitin compounds"
			End If
		ElseIf NMSG = 591 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Azinfosmethyl"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Azinphosmethyl"
			End If
		ElseIf NMSG = 592 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Ethyleen glycol"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Ethylene glycol"
			End If
		ElseIf NMSG = 593 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Diethyleen glycol"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Diethylene glycol"
			End If
		ElseIf NMSG = 594 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Acrylonitril"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Acrylonitril"
			End If
		ElseIf NMSG = 595 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Formaldehyde"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Formaldehyde"
			End If
		ElseIf NMSG = 596 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Methanol"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Methanol"
			End If
		ElseIf NMSG = 597 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Butanol"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Butanol"
			End If
		ElseIf NMSG = 598 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Butylacetaat"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Butylacetate"
			End If
		ElseIf NMSG = 599 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Methyl-tert-butyl (MTBE)"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Methyl-tert-butyl (MTBE)"
			End If
		ElseIf NMSG = 600 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Methylethylketon"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Methylethylketon"
			End If
		ElseIf NMSG = 612 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Geen veldwerkgegevens beschikbaar."
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "No fieldwork data available"
			End If
		ElseIf NMSG = 615 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Geen analyseresultaten beschikbaar."
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "No analytical results available"
			End If
		ElseIf NMSG = 618 Then
			If TAALREPT = "NL" Then
				' Str converts the Short literal 265S and puts a leading space before a
				' non-negative number. The result therefore reads "... van  265
				' boringen/peilbuizen", with two spaces before the digits.
				MSGTXT = "Meer dan het maximum van " & Str(265S) & " boringen/peilbuizen"
			ElseIf TAALREPT = "UK" Then
				' The English branch repeats the same literal, so a change to the maximum must be
				' made in both places.
				MSGTXT = "More than the maximum of " & Str(265S) & " bore-holes/sample-tubes"
			End If
		ElseIf NMSG = 619 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Voor deze bron is een puntenscore vastgesteld van"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 620 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Voor deze bron is geen puntenscore vast te stellen omdat essentiele inventarisatiegegevens ontbreken."
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 621 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Het asbesthoudend materiaal voor deze bron betreft"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 622 Then
			If TAALREPT = "NL" Then
				MSGTXT = "De hoeveelheid van het materiaal bedraagt"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 722 Then
			' This is the only code that ignores TAALREPT: "½(S|I)" is returned for every
			' language, including values other than NL and UK.
			MSGTXT = "½(S|I)"
		ElseIf NMSG = 754 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Referentiewaarden"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 756 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Deelmonster"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 757 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Watermonster"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 758 Then
			If TAALREPT = "NL" Then
				' The line continuation joins two literals. The second begins with a space, which
				' keeps "aan" and "de" separated in the joined sentence.
				MSGTXT = "In de onderstaande tabel(len) worden de geanalyseerde concentraties en toetsingen aan" _
				& " de voorwaarden uit het Bouwstoffenbesluit weergegeven."
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Se (seleen)"
			End If
		ElseIf NMSG = 759 Then
			If TAALREPT = "NL" Then
				MSGTXT = "onder samenstellingswaarde 1; onbeperkt toepasbaar"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxx"
			End If
		ElseIf NMSG = 760 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Categorie 1; ongeïsoleerd toepasbaar"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxx"
			End If
		ElseIf NMSG = 761 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Categorie 2; geïsoleerd toepasbaar"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxx"
			End If
		ElseIf NMSG = 762 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Categorie 1 of Categorie 2. Definitieve categorie afhankelijk van uitloging"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxx"
			End If
		ElseIf NMSG = 763 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Boven samenstellingswaarde 2; niet toepasbaar"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxx"
			End If
		ElseIf NMSG = 764 Then
			If TAALREPT = "NL" Then
				' A tab, not a space, separates the label from its explanation. The English branch
				' uses the same layout, so both legends line up at the same tab stop.
				MSGTXT = "Blanco" & vbTab & ": geen toetsingswaarde vastgesteld,"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Blank" & vbTab & ": no test value determined,"
			End If
		ElseIf NMSG = 765 Then
			If TAALREPT = "NL" Then
				MSGTXT = "In de onderstaande tabel(len) worden de geanalyseerde concentraties en toetsingen aan" _
				& " de normen uit de VLAREBO weergegeven."
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Se (seleen)"
			End If
		ElseIf NMSG = 766 Then
			If TAALREPT = "NL" Then
				MSGTXT = "Parameter"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Se (seleen)"
			End If
		ElseIf NMSG = 767 Then
			If TAALREPT = "NL" Then
				' This text and those of codes 764 and 767 to 771 end with a comma, so they read
				' as items of one legend list.
				MSGTXT = "beneden Achtergrondwaarde (AW),"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 768 Then
			If TAALREPT = "NL" Then
				MSGTXT = "tussen Achtergrondwaarde en Bodemsaneringsnorm,"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 769 Then
			If TAALREPT = "NL" Then
				MSGTXT = "boven de norm voor opname in het register,"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 770 Then
			If TAALREPT = "NL" Then
				MSGTXT = "onder de norm voor opname in het register van verontreinigde gronden (RVG),"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 771 Then
			If TAALREPT = "NL" Then
				MSGTXT = "boven Bodemsaneringsnorm (BS),"
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "xxxxxxxxxxxxxxxxxxxxxxxxxx"
			End If
		ElseIf NMSG = 772 Then
			If TAALREPT = "NL" Then
				MSGTXT = "In de onderstaande tabel(len) worden de geanalyseerde concentraties en toetsingen aan" _
				& " de voorwaarden uit de 'Circulaire interventiewaarden bodemsanering' weergegeven."
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Se (seleen)"
			End If
		ElseIf NMSG = 773 Then
			If TAALREPT = "NL" Then
				' The text ends with a space, so text appended after it is separated by exactly
				' one space.
				MSGTXT = "De toetsingen hebben betrekking op een bestemmingstype "
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Se (seleen)"
			End If
		ElseIf NMSG = 774 Then
			If TAALREPT = "NL" Then
				' The second literal ends in "klasse" and the third begins with "-indeling", with
				' no space between them. The joined text therefore reads "klasse-indeling", and a
				' space added at either break would split the hyphenated word.
				MSGTXT = "In de onderstaande tabel(len) worden de geanalyseerde concentraties, omgerekend naar" _
				& " standaardbodem, en de klasse-indelingen op basis van de 'Regeling vaststelling klasse" _
				& "-indeling onderhoudsspecie' weergegeven."
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Se (seleen)"
			End If
		ElseIf NMSG = 775 Then
			If TAALREPT = "NL" Then
				' This is the highest code handled. A larger NMSG falls through every test to the
				' empty default.
				MSGTXT = "Voor dit project zijn geen foto's geselecteerd."
			ElseIf TAALREPT = "UK" Then
				MSGTXT = "Se (seleen)"
			End If
		End If

		' Assigning to the function name sets the return value. MSGTXT holds either the text of
		' the one matched branch or the initial "".
		TRANSOUT2 = MSGTXT

	End Function
End Module
