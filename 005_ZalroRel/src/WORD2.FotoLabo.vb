' Produces report fragments for photos and laboratories by sending bracketed command strings
' through LKE and text through OUTSTR. PlaatsPijlTekstKaderOpFoto runs a Word macro that marks a
' photo with an asbestos arrow chosen from the object's confirmation code, and can add a
' bookmarked caption frame beside it. LaboNaamWW gathers distinct laboratories from the analysis
' projects, or from a laboratory INI file when configured or when none are found, and writes them
' as one formatted string. MaakPictureWithAttributes hands a photo to the external
' MarkerStarter.exe and returns either the marked temporary copy or the original file name.
Imports System.IO

Partial Module WORD2

	''--------------------------------------------------------------------------------
	''
	''Description:	PlaatsPijlTekstKaderOpFoto
	''--------------------------------------------------------------------------------
	Public Sub PlaatsPijlTekstKaderOpFoto(ByRef Y As Short, ByRef lsToonPijl As String, ByRef lsToonTekstvak As String, ByRef liTeller As Short)

		Dim liI, kk As Short
		Dim lsPadnaam As String
		Dim lsBookmarkNaam, lsTekstOnderschrift As String
		Dim lsTekstPijl As String = ""
		Dim lsSymboolToevoegen As String = ""
		Dim lbToonTekstKaderBij As Boolean

		' Arrow choice: an object whose confirmation code is anything but "2" gets the asbestos
		' arrow (symbol "1"). Code "2" gets the no-asbestos arrow (symbol "2") when lsToonPijl is
		' "1", and no symbol when it is "2". An empty symbol also keeps the caption frame off
		' below when lsToonTekstvak is "2".
		If lsToonPijl = "1" Or lsToonPijl = "2" Then
			lsSymboolToevoegen = "3"
			' Looks up the object linked to photo Y, and the confirmation code is then read at the
			' same liI, kk indices.
			lsPadnaam = GetFotoRuimteObjectType(Y, liI, kk)
			If gsObjectBevestigingVermoedenAsbest(liI, kk) <> "2" Then
				lsSymboolToevoegen = "1"
			ElseIf lsToonPijl = "2" Then
				lsSymboolToevoegen = ""
			Else
				lsSymboolToevoegen = "2"
			End If
			'Indien de foto geen X kan krijgen toch geen symbool plaatsen
			If lsSymboolToevoegen = "1" Then
				LKE("[ToolsMacro .Name=" & Chr(34) & "AddArrowPictureAsbest" & Chr(34) & ", .Run]")
			ElseIf lsSymboolToevoegen = "2" Then
				LKE("[ToolsMacro .Name=" & Chr(34) & "AddArrowPictureAsbestNo" & Chr(34) & ", .Run]")
			ElseIf lsSymboolToevoegen = "3" Then
				LKE("[ToolsMacro .Name=" & Chr(34) & "AddArrowPictureAsbestUnknown" & Chr(34) & ", .Run]")
			End If
		End If

		' With lsToonTekstvak "1" the caption frame is always considered, and with "2" only when
		' an arrow was placed above. The frame is added only for objects with confirmation code
		' "2" and a non-blank sample-name text, so with "2" it can only accompany the no-asbestos
		' arrow.
		If lsToonTekstvak = "1" Or (lsToonTekstvak = "2" And lsSymboolToevoegen <> "") Then
			lbToonTekstKaderBij = False
			lsTekstOnderschrift = ""
			'Enkel bijkomen indien het Symbool reeds bijkomt
			lsPadnaam = GetFotoRuimteObjectType(Y, liI, kk)

			If lsPadnaam <> "" Then
				' The sample-name text is fetched twice, and this first call only tests that it is
				' non-blank.
				If Trim(GetMonsterNamen14Record(liI, kk, lsTekstPijl, True, "")) <> "" Then
					If gsObjectBevestigingVermoedenAsbest(liI, kk) = "2" Then
						lbToonTekstKaderBij = True
						lsTekstOnderschrift = Trim(GetMonsterNamen14Record(liI, kk, lsTekstPijl, True, ""))
					End If
				End If
			End If

			If lbToonTekstKaderBij Then
				'Bookmark toevoegen
				liTeller = liTeller + 1
				' liTeller is ByRef, so the caller's counter advances and each frame gets a new
				' bookmark name. For example, a counter of 4 gives PH5.
				lsBookmarkNaam = "PH" & liTeller
				' The bookmark records the insertion point before the macro and the typed caption
				' move it, and the Goto at the end returns there.
				LKE("[EditBookmark .Name = " & Chr(34) & lsBookmarkNaam & Chr(34) & ", .SortBy = 0, .Add]") 'Bookmark zetten
				LKE("[ToolsMacro .Name=" & Chr(34) & "AddTextFieldToPicture" & Chr(34) & ", .Run]") 'Symbool is gemarkeerd
				' Types the caption followed by the TEKST(490) suffix, then waits PAUSES(22)
				' before jumping back to the bookmark.
				OUTSTR(lsTekstOnderschrift & TEKST(490), WAIT)
				PAUSE(PAUSES(22))
				LKE("[EditBookmark .Name=" & Chr(34) & lsBookmarkNaam & Chr(34) & ", .Goto]")
			End If
		End If
	End Sub

	''--------------------------------------------------------------------------------
	''
	''Description:	LaboNaamWW, typisch rapport afgewerkt voor de staten
	''  RUBRIEK(1): ribgrootte
	''  RUBRIEK(2): MeerDanTweeLabBijVoorkeurLaboNaamApart
	''  RUBRIEK(3): LaboNaamScheiden
	''  RUBRIEK(4): RapportNaamGebruiken
	''  RUBRIEK(5): RapportNaamAndere
	''
	''--------------------------------------------------------------------------------
	Public Sub LaboNaamWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)

		Dim liI, kk As Short
		Dim lbIsGevondenVorigNaam As Boolean
		Dim lsString As String = ""
		Dim liNrLaboratorium As Short = 0
		' The five parallel arrays are 1-based, and index 0 is never filled. Each new laboratory
		' grows all of them by one with ReDim Preserve, so one index describes one laboratory.
		Dim lsVorigeLabNaamInis(liNrLaboratorium) As String
		Dim lsVorigeRapportNaam(liNrLaboratorium) As String
		Dim lsVorigeAdres(liNrLaboratorium) As String
		Dim lsVorigePostcode(liNrLaboratorium) As String
		Dim lsVorigePlaatsnaam(liNrLaboratorium) As String
		Dim lsWaarde As String
		Dim liIndexLaboratoriumAlsStap3AangeduidAlsDefault As Short
		Dim kki As Short
		Dim lsOriginalIniFile As String
		Dim lbVoldoetAanVoorwaarden As Boolean

		'Doorloop analyse projecten
		'-------------------------------

		If giNrAnalyseProjecten > 0 Then
			' Collapses analysis projects to distinct laboratories, comparing LabNaamINI
			' case-insensitively after trimming. For a repeat, a blank report name, address,
			' postcode or place of the earlier entry is filled from the later project, and filled
			' values are never overwritten.
			For liI = 1 To giNrAnalyseProjecten
				lbIsGevondenVorigNaam = True
				If liNrLaboratorium > 0 Then
					For kk = 1 To liNrLaboratorium
						If Trim(LCase(lsVorigeLabNaamInis(kk))) = Trim(LCase(gsAnalyseProjecten(liI).LabNaamINI)) Then
							If Trim(lsVorigeRapportNaam(kk)) = "" Then lsVorigeRapportNaam(kk) = Trim(gsAnalyseProjecten(liI).RapportNaam)
							If Trim(lsVorigeAdres(kk)) = "" Then lsVorigeAdres(kk) = Trim(gsAnalyseProjecten(liI).Adres)
							If Trim(lsVorigePostcode(kk)) = "" Then lsVorigePostcode(kk) = Trim(gsAnalyseProjecten(liI).Postcode)
							If Trim(lsVorigePlaatsnaam(kk)) = "" Then lsVorigePlaatsnaam(kk) = Trim(gsAnalyseProjecten(liI).gsPlaatsnaam)
							lbIsGevondenVorigNaam = False
							Exit For
						End If
					Next
				End If

				' When no match is found, a new laboratory is appended with this project's values
				' untrimmed.
				If lbIsGevondenVorigNaam Then
					liNrLaboratorium = liNrLaboratorium + 1
					ReDim Preserve lsVorigeLabNaamInis(liNrLaboratorium)
					ReDim Preserve lsVorigeRapportNaam(liNrLaboratorium)
					ReDim Preserve lsVorigeAdres(liNrLaboratorium)
					ReDim Preserve lsVorigePostcode(liNrLaboratorium)
					ReDim Preserve lsVorigePlaatsnaam(liNrLaboratorium)
					lsVorigeLabNaamInis(liNrLaboratorium) = gsAnalyseProjecten(liI).LabNaamINI
					lsVorigeRapportNaam(liNrLaboratorium) = gsAnalyseProjecten(liI).RapportNaam
					lsVorigeAdres(liNrLaboratorium) = gsAnalyseProjecten(liI).Adres
					lsVorigePostcode(liNrLaboratorium) = gsAnalyseProjecten(liI).Postcode
					lsVorigePlaatsnaam(liNrLaboratorium) = gsAnalyseProjecten(liI).gsPlaatsnaam
				End If
			Next
		End If

		' Fallback path, taken when no project named a laboratory or when RUBRIEK(4) is "4". With
		' "4" the project laboratories are discarded and only the INI list is used. With "1" or
		' "2" the text comes directly from gsLabNaam or RUBRIEK(5), and the count stays 0, so the
		' formatting loop below adds nothing.
		If liNrLaboratorium = 0 Or RUBRIEK(4) = "4" Then
			If RUBRIEK(4) = "4" Then
				liNrLaboratorium = 0
				ReDim lsVorigeLabNaamInis(liNrLaboratorium)
				ReDim lsVorigeRapportNaam(liNrLaboratorium)
				ReDim lsVorigeAdres(liNrLaboratorium)
				ReDim lsVorigePostcode(liNrLaboratorium)
				ReDim lsVorigePlaatsnaam(liNrLaboratorium)
			End If

			If RUBRIEK(4) = "1" Then
				lsString = gsLabNaam
			ElseIf RUBRIEK(4) = "2" Then
				lsString = RUBRIEK(5)
			Else

				' IniFile is shared state. It is switched to the laboratory file for the
				' GetAppSetting reads below and restored afterwards.
				lsOriginalIniFile = IniFile
				lbVoldoetAanVoorwaarden = True

				' Search order is LaboratoriumLogin.ini before Laboratorium.ini, and the CFDIR
				' copy before the central one. Without any of them, a single laboratory named
				' gsLabNaam is used and no settings are read.
				If file.Exists(ProperPath(CFDIR) & "LaboratoriumLogin.ini") Then
					IniFile = ProperPath(CFDIR) & "LaboratoriumLogin.ini"
				ElseIf file.Exists(ProperPath(gsDirConfigCentraal) & "LaboratoriumLogin.ini") Then
					IniFile = ProperPath(gsDirConfigCentraal) & "LaboratoriumLogin.ini"
				ElseIf file.Exists(ProperPath(CFDIR) & "Laboratorium.ini") Then
					IniFile = ProperPath(CFDIR) & "Laboratorium.ini"
				ElseIf file.Exists(ProperPath(gsDirConfigCentraal) & "Laboratorium.ini") Then
					IniFile = ProperPath(gsDirConfigCentraal) & "Laboratorium.ini"
				Else
					liNrLaboratorium = liNrLaboratorium + 1
					ReDim Preserve lsVorigeLabNaamInis(liNrLaboratorium)
					ReDim Preserve lsVorigeRapportNaam(liNrLaboratorium)
					ReDim Preserve lsVorigeAdres(liNrLaboratorium)
					ReDim Preserve lsVorigePostcode(liNrLaboratorium)
					ReDim Preserve lsVorigePlaatsnaam(liNrLaboratorium)
					lsVorigeLabNaamInis(liNrLaboratorium) = gsLabNaam
					lsVorigeRapportNaam(liNrLaboratorium) = gsLabNaam
					lsVorigeAdres(liNrLaboratorium) = ""
					lsVorigePostcode(liNrLaboratorium) = ""
					lsVorigePlaatsnaam(liNrLaboratorium) = ""
					lbVoldoetAanVoorwaarden = False
				End If

				If lbVoldoetAanVoorwaarden Then
					' Mode "4" lists sections Laboratorium1, Laboratorium2, and so on in turn,
					' stopping at the first whose Naam is empty, so a gap in the numbering ends
					' the list.
					If RUBRIEK(4) = "4" Then
						kki = 0
						Do
							kki = kki + 1

							lsWaarde = GetAppSetting("Laboratorium" & kki, "Naam", "")
							If lsWaarde = "" Then Exit Do

							liNrLaboratorium = liNrLaboratorium + 1
							ReDim Preserve lsVorigeLabNaamInis(liNrLaboratorium)
							ReDim Preserve lsVorigeRapportNaam(liNrLaboratorium)
							ReDim Preserve lsVorigeAdres(liNrLaboratorium)
							ReDim Preserve lsVorigePostcode(liNrLaboratorium)
							ReDim Preserve lsVorigePlaatsnaam(liNrLaboratorium)

							lsVorigeLabNaamInis(liNrLaboratorium) = GetAppSetting("Laboratorium" & kki, "Naam", gsLabNaam)
							' NaamRapport defaults to the laboratory's own Naam.
							lsVorigeRapportNaam(liNrLaboratorium) = GetAppSetting("Laboratorium" & kki, "NaamRapport", lsVorigeLabNaamInis(liNrLaboratorium))
							lsVorigeAdres(liNrLaboratorium) = GetAppSetting("Laboratorium" & kki, "Adres", "")
							lsVorigePostcode(liNrLaboratorium) = GetAppSetting("Laboratorium" & kki, "Postcode", "")
							lsVorigePlaatsnaam(liNrLaboratorium) = GetAppSetting("Laboratorium" & kki, "Plaats", "")

						Loop
					Else

						' Other modes take one laboratory: the first section with DefaultLabo "1"
						' met before the first missing Naam, or section 1 if none is marked. For
						' example, sections 1 to 3 with only section 2 marked give Laboratorium2.
						kki = 0
						liIndexLaboratoriumAlsStap3AangeduidAlsDefault = -1

						Do
							kki = kki + 1
							lsWaarde = GetAppSetting("Laboratorium" & kki, "Naam", "")
							If lsWaarde = "" Then
								Exit Do
							Else
								lsWaarde = GetAppSetting("Laboratorium" & kki, "DefaultLabo", "0")
								If lsWaarde = "1" Then
									liIndexLaboratoriumAlsStap3AangeduidAlsDefault = kki
									Exit Do
								End If
							End If
						Loop

						' If section 1 has no Naam either, the reads below fall back to gsLabNaam
						' and empty address fields.
						If liIndexLaboratoriumAlsStap3AangeduidAlsDefault = -1 Then
							liIndexLaboratoriumAlsStap3AangeduidAlsDefault = 1
						End If

						liNrLaboratorium = liNrLaboratorium + 1
						ReDim Preserve lsVorigeLabNaamInis(liNrLaboratorium)
						ReDim Preserve lsVorigeRapportNaam(liNrLaboratorium)
						ReDim Preserve lsVorigeAdres(liNrLaboratorium)
						ReDim Preserve lsVorigePostcode(liNrLaboratorium)
						ReDim Preserve lsVorigePlaatsnaam(liNrLaboratorium)

						lsVorigeLabNaamInis(liNrLaboratorium) = GetAppSetting("Laboratorium" & liIndexLaboratoriumAlsStap3AangeduidAlsDefault, "Naam", gsLabNaam)
						lsVorigeRapportNaam(liNrLaboratorium) = GetAppSetting("Laboratorium" & liIndexLaboratoriumAlsStap3AangeduidAlsDefault, "NaamRapport", lsVorigeLabNaamInis(liNrLaboratorium))
						lsVorigeAdres(liNrLaboratorium) = GetAppSetting("Laboratorium" & liIndexLaboratoriumAlsStap3AangeduidAlsDefault, "Adres", "")
						lsVorigePostcode(liNrLaboratorium) = GetAppSetting("Laboratorium" & liIndexLaboratoriumAlsStap3AangeduidAlsDefault, "Postcode", "")
						lsVorigePlaatsnaam(liNrLaboratorium) = GetAppSetting("Laboratorium" & liIndexLaboratoriumAlsStap3AangeduidAlsDefault, "Plaats", "")

					End If
				End If
				IniFile = lsOriginalIniFile
			End If
		End If


		' RUBRIEK(2) picks the layout. "3" gives one block per laboratory separated by "~~",
		' adding the address and then "postcode place" after "+~" when not blank. "2" joins report
		' names with ", " and puts " en " before the last, so A, B and C give "A, B en C". Any
		' other value joins the same way but appends the place to each name.
		If liNrLaboratorium > 0 Then
			For kk = 1 To liNrLaboratorium
				If RUBRIEK(2) = "3" Then
					If lsString <> "" Then lsString = lsString & "~~"
					lsString = lsString & lsVorigeRapportNaam(kk)
					If Trim(lsVorigeAdres(kk)) <> "" Then lsString = lsString & "+~" & lsVorigeAdres(kk)
					If Trim(lsVorigePostcode(kk) & " " & lsVorigePlaatsnaam(kk)) <> "" Then lsString = lsString & "+~" & Trim(lsVorigePostcode(kk) & " " & lsVorigePlaatsnaam(kk))

				ElseIf RUBRIEK(2) = "2" Then
					If lsString <> "" Then
						If kk = liNrLaboratorium Then
							lsString = lsString & " en "
						Else
							lsString = lsString & ", "
						End If
					End If
					lsString = lsString & lsVorigeRapportNaam(kk)
				Else
					If lsString <> "" Then
						If kk = liNrLaboratorium Then
							lsString = lsString & " en "
						Else
							lsString = lsString & ", "
						End If
					End If
					lsString = lsString & Trim(lsVorigeRapportNaam(kk) & " " & lsVorigePlaatsnaam(kk))
				End If

			Next
		Else

		End If
		' When nothing was collected, for instance from an empty RUBRIEK(5), the text falls back
		' to gsLabNaam.
		If lsString = "" Then lsString = gsLabNaam

		OUTSTR(lsString, WAIT)
		' RUBRIEK(3) "1" writes an extra "~" after the names.
		If RUBRIEK(3) = "1" Then
			OUTSTR("~", WAIT)
		End If
	End Sub


	''---------------------------------------------------------------------------------------------------
	''--- FUNCTION: MaakPictureWithAttributes()
	''---------------------------------------------------------------------------------------------------
	Public Function MaakPictureWithAttributes(ByRef lsTempToRemove As String,
									ByVal lsFile As String,
									ByVal lsWelGeenAsbest As String,
									Optional ByVal BronNummer As String = "",
									Optional ByVal SymbolTypeAsbest As String = "",
									Optional ByVal FontSizeFactor As String = "") As String

		Dim lsTemp, lsFileOut, Parameters, lsPadOrig As String
		Dim liReturnValue As Integer
		If gbMakeDataDump Then ToDump("Start MaakPictureWithAttributes")
		' Cleared first so the early return reports no temporary file to delete.
		lsTempToRemove = ""

		' Builds the sidecar name by replacing the extension after the last dot with GDT. For
		' example, foto1.jpg gives foto1.GDT, and a name with no dot gives just GDT.
		lsPadOrig = Left(lsFile, InStrRev(lsFile, ".")) & "GDT"
		' Without a symbol type from "1" to "4", the marker runs only when the sidecar exists in
		' gsDirProject; otherwise the photo is returned untouched.
		If SymbolTypeAsbest <> "1" AndAlso SymbolTypeAsbest <> "2" AndAlso SymbolTypeAsbest <> "3" AndAlso SymbolTypeAsbest <> "4" Then
			If Not file.Exists(gsDirProject & lsPadOrig) Then
				If gbMakeDataDump Then ToDump("MaakPictureWithAttributes exit A: " & lsFile)
				Return lsFile
			End If
		End If

		' The temporary output name is stamped to hundredths of a second, so calls at least that
		' far apart get distinct names.
		lsTemp = "TEMP_" & Format(Now, "yyyyMMddHHmmssff") & ".jpg"

		' Pipe-separated argument string: command EDIT, key, central config directory, full input
		' and output paths, then the asbestos flag, source number, symbol type and font size
		' factor. Each field is followed by "|", even when empty.
		Parameters = ProperPath(PROGPATH) & "MarkerStarter.exe "
		Parameters = Parameters & "EDIT|YOUR_MARKER_KEY|"
		Parameters = Parameters & gsDirConfigCentraal & "|"
		Parameters = Parameters & gsDirProject & lsFile & "|"
		Parameters = Parameters & gsDirProject & lsTemp & "|"
		Parameters = Parameters & lsWelGeenAsbest & "|"
		Parameters = Parameters & BronNummer & "|"
		Parameters = Parameters & SymbolTypeAsbest & "|"
		Parameters = Parameters & FontSizeFactor & "|"
		' The key field is masked before the command line goes to the dump.
		If gbMakeDataDump Then ToDump("MaakPictureWithAttributes commandline: " & Replace(Parameters, "YOUR_MARKER_KEY", "***"))

		liReturnValue = ExecCmd(Trim(Parameters))

		' Success is judged by whether the temporary file appeared. The result stays relative to
		' gsDirProject like lsFile, and lsTempToRemove tells the caller which file to delete after
		' use.
		If file.Exists(gsDirProject & lsTemp) Then
			If gbMakeDataDump Then ToDump("MaakPictureWithAttributes NIET gelukt lsFile: " & lsTemp)
			lsFileOut = lsTemp
			lsTempToRemove = lsTemp
		Else
			If gbMakeDataDump Then ToDump("MaakPictureWithAttributes NIET gelukt lsFile: " & lsFile)
			lsFileOut = lsFile
			lsTempToRemove = ""
		End If

		Return lsFileOut
	End Function

End Module
